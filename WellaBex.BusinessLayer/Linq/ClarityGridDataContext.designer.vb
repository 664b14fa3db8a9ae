Option Strict On
Option Explicit On

Imports WellaBex.CommonData.Objects
Imports WellaBex.BusinessLayer.ServiceBrokers

Namespace Linq
Partial Public Class ClarityGridDataContext
	Inherits Global.System.Data.Linq.DataContext
	
	Implements ILinqCommandHost

	<Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
	Public Class AccountLinqHelper
		Implements ILinqDataHelper(Of AccountsView)

		Public Function Find(ByVal id As Guid, ByVal table As IQueryable(Of AccountsView)) As AccountsView Implements ILinqDataHelper(Of AccountsView).Find
			Return (From x As AccountsView In table Where x.AccountId = id).FirstOrDefault
		End Function
	End Class

	<Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
	Public Class ContactLinqHelper
		Implements ILinqDataHelper(Of ContactsView)
		Public Function Find(ByVal id As Guid, ByVal table As IQueryable(Of ContactsView)) As ContactsView Implements ILinqDataHelper(Of ContactsView).Find
			Return (From x As ContactsView In table Where x.ContactId = id).FirstOrDefault
		End Function
	End Class

	<Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
		Public Class LeadLinqHelper
		Implements ILinqDataHelper(Of LeadsView)
		Public Function Find(ByVal id As Guid, ByVal table As IQueryable(Of LeadsView)) As LeadsView Implements ILinqDataHelper(Of LeadsView).Find
			Return (From x As LeadsView In table Where x.LeadID = id).FirstOrDefault
		End Function
	End Class

End Class
End Namespace
