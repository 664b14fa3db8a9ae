' Describes one field shown in a view: the member name to bind, the display text, an optional data
' type and format string, and whether the field starts hidden. The shared factory methods build
' the field set for each record kind in the order the fields are added. Some entries depend on
' single-version mode or on user-defined field labels. The IDescriptorInfo members expose the same
' values through the common interface and supply fixed defaults for id, sort order and enabled
' state. Equality uses the field name alone.
Imports System
Imports common = WellaBex.CommonData
Imports System.Collections.Generic
Imports WellaBex.BusinessLayer

<System.Security.SecurityCritical()>
Public Class StandardField
  Implements common.IDescriptorInfo

  ''' <summary>
  ''' This is False unless it is set in an object initializer. The factories set it True for fields
  ''' that start hidden, whatever position the field has in the list.
  ''' </summary>
  Public DefaultHidden As Boolean

  ''' <summary>
  ''' Leaves all four strings at their String.Empty initializers and DefaultHidden False, so the
  ''' properties have to fill them in afterwards.
  ''' </summary>
  Public Sub New()

  End Sub

  ''' <summary>
  ''' Constructor for settings loading
  ''' </summary>
  ''' <param name="fieldName">Member name of the property this object is holding information of</param>
  ''' <param name="displayName">Display name</param>
  Public Sub New(ByVal fieldName As String, ByVal displayName As String)
    ' Type and Format stay empty, which the IDescriptorInfo members then report as DataType and
    ' DataFormat.
    _fieldName = fieldName
    _displayName = displayName
  End Sub

  ''' <summary>
  ''' Constructor for settings loading
  ''' </summary>
  ''' <param name="fieldName">Member name of the property this object is holding information of</param>
  ''' <param name="displayName">Display name</param>
  ''' <param name="type">For these standard fields these strings are either: Number, String, DateTime or Currency</param>
  ''' <param name="Format">Format of the strings, I only hadlled the cases I use in this application.  
  ''' Math formats: Using the standard math formats of .NET in camel case. Example: “C” to display the value as Currency, “D” to display the value as Decimal Number, 
  ''' “N” to display the value as Number, “P” to display the value as Percentage, “F” to display the value as Fixed-point, 
  ''' “E” to display the value as Exponential format. You can use specifiers in this way: “D4” to display a number of 4 digits.
  ''' Date formats: Custom date values: Combination of  "d", "h", “m”, “M”, “w”, “W” and “y” letters.
  ''' Example: “d” for Day format, “h” for Hours, “m” for Minutes, “M” for Months, “w” for Week of month, “W” for Week of year, and “y” for Year. 
  ''' If you want to display the complete date you can use this: “dd/MM/yyyy”
  ''' </param>
  Public Sub New(ByVal fieldName As String, ByVal displayName As String, ByVal type As String, ByVal format As String)
    _fieldName = fieldName
    _displayName = displayName
    ' Type and format are stored as given, with no check against the values that the doc comment
    ' lists.
    _type = type
    _format = format
  End Sub

  ''' <summary>
  ''' This is the only value Equals compares. It defaults to an empty string rather than Nothing.
  ''' </summary>
  Private _fieldName As String = String.Empty
  Public Property FieldName() As String
    Get
      Return _fieldName
    End Get
    Set(ByVal value As String)
      _fieldName = value
    End Set
  End Property

  ''' <summary>
  ''' Both ToString and the IDescriptorInfo Name property return this, so they always report the
  ''' same text.
  ''' </summary>
  Private _displayName As String = String.Empty
  Public Property DisplayName() As String
    Get
      Return _displayName
    End Get
    Set(ByVal value As String)
      _displayName = value
    End Set
  End Property

  ''' <summary>
  ''' DataType reads this directly. The factories use Number, Currency or DateTime, or leave it
  ''' empty.
  ''' </summary>
  Private _type As String = String.Empty
  Public Property Type() As String
    Get
      Return _type
    End Get
    Set(ByVal value As String)
      _type = value
    End Set
  End Property

  ''' <summary>
  ''' DataFormat reads this through the Format property. Empty means that no format was given.
  ''' </summary>
  Private _format As String = String.Empty
  Public Property Format() As String
    Get
      Return _format
    End Get
    Set(ByVal value As String)
      _format = value
    End Set
  End Property

  ''' <summary>
  ''' Allow equality comparison
  ''' </summary>
  Public Overrides Function Equals(obj As Object) As Boolean
    ' Only FieldName is compared, so a field built as ("Title", "Title") equals one built as
    ' ("Title", "Opportunity"). An argument that is Nothing or not a StandardField gives False.
    Dim areEqual = False
    If TypeOf obj Is StandardField Then
      areEqual = Me.FieldName = DirectCast(obj, StandardField).FieldName
    End If
    Return areEqual
  End Function

  ''' <summary>
  ''' Returns a string that represents the current object.
  ''' </summary>
  ''' <returns>A string that represents the current object.</returns>
  ''' <filterpriority>2</filterpriority>
  Public Overrides Function ToString() As String
    ' Can be empty when the object was built with the parameterless constructor.
    Return DisplayName
  End Function

#Region "Static Methods"


  ''' <summary>
  ''' Gives the views uniform fields
  ''' </summary>
  Public Shared Function GetAccountStandardFields() As List(Of StandardField)
    ' Fields come out in insertion order: five visible fields, five hidden address fields, Owner
    ' unless in single-version mode, the hidden AccountNumber, and then two custom type fields.
    ' That makes 14 entries, or 13 in single-version mode.
    Dim fields As New List(Of StandardField)

    fields.Add(New StandardField("Name", "Account"))
    fields.Add(New StandardField("CompanyPhone", "Company Phone"))
    fields.Add(New StandardField("Website", "Website"))
    fields.Add(New StandardField("CreationLocal", "Creation"))
    fields.Add(New StandardField("LastModifiedLocal", "Last Edit"))
    ' *** Hidden fields
    fields.Add(New StandardField("Address1", "Address 1") With {.DefaultHidden = True})
    fields.Add(New StandardField("Address2", "Address 2") With {.DefaultHidden = True})
    fields.Add(New StandardField("City", "City") With {.DefaultHidden = True})
    fields.Add(New StandardField("ZipCode", "Zip Code") With {.DefaultHidden = True})
    fields.Add(New StandardField("State", "State") With {.DefaultHidden = True})
    ' *** Hidden fields
    If Not WellaBexApp.IsSingleVersion Then fields.Add(New StandardField("Owner", "Owner"))
    fields.Add(New StandardField("AccountNumber", "Account Number") With {.DefaultHidden = True})
    ' The If operator short-circuits, so UserDefinedFields is read only when a connection exists.
    ' Otherwise defs is Nothing and the fixed labels Type A1/Type A2 are used.
    Dim defs = If(ConnectionManager.IsConnection, UserFieldsHelper.UserDefinedFields, Nothing)
    If defs Is Nothing Then
      fields.Add(New StandardField("Types1", "Type A1"))
      fields.Add(New StandardField("Types2", "Type A2"))
    Else
      ' The custom fields keep the field names Types1 and Types2 in both branches; only their
      ' display text comes from the user-defined labels. Equals therefore treats them the same as
      ' the fallback entries.
      fields.Add(New StandardField("Types1", UserFieldsHelper.GetUserDefinedValue(common.UserDefinedFieldId.AccountCustom1)))
      fields.Add(New StandardField("Types2", UserFieldsHelper.GetUserDefinedValue(common.UserDefinedFieldId.AccountCustom2)))
    End If
    Return fields
  End Function

  ''' <summary>
  ''' Gives the views uniform fields
  ''' </summary>
  Public Shared Function GetContactStandardFields() As List(Of StandardField)
    ' The list has eleven visible fields, seven hidden ones and the two custom type fields, 20
    ' entries in all. Owner is always included here, with no single-version condition.
    Dim fields As New List(Of StandardField)

    fields.Add(New StandardField("AccName", "Account"))
    fields.Add(New StandardField("Contact", "Contact"))
    fields.Add(New StandardField("Title", "Title"))
    fields.Add(New StandardField("Email", "E-mail"))
    fields.Add(New StandardField("Phone", "Phone"))
    fields.Add(New StandardField("Mobile", "Mobile"))
    fields.Add(New StandardField("Fax", "Fax"))
    fields.Add(New StandardField("Owner", "Owner"))
    fields.Add(New StandardField("CreationLocal", "Creation"))
    fields.Add(New StandardField("LastModifiedLocal", "Last Edit"))
    fields.Add(New StandardField("LeadSourceName", "Lead Source"))
    ' *** Hidden fields
    fields.Add(New StandardField("Salutation", "Salutation") With {.DefaultHidden = True})
    fields.Add(New StandardField("PhoneExt", "Phone Extension") With {.DefaultHidden = True})
    fields.Add(New StandardField("Address1", "Address line") With {.DefaultHidden = True})
    fields.Add(New StandardField("Address2", "Address line 2") With {.DefaultHidden = True})
    fields.Add(New StandardField("City", "City") With {.DefaultHidden = True})
    fields.Add(New StandardField("ZipCode", "Zip Code") With {.DefaultHidden = True})
    fields.Add(New StandardField("State", "State") With {.DefaultHidden = True})
    ' *** Hidden fields
    Dim defs = UserFieldsHelper.UserDefinedFields
    If defs Is Nothing Then
      fields.Add(New StandardField("Types1", "Type C1"))
      fields.Add(New StandardField("Types2", "Type C2"))
    Else
      fields.Add(New StandardField("Types1", UserFieldsHelper.GetUserDefinedValue(common.UserDefinedFieldId.ContactCustom1)))
      fields.Add(New StandardField("Types2", UserFieldsHelper.GetUserDefinedValue(common.UserDefinedFieldId.ContactCustom2)))
    End If
    Return fields
  End Function

  ''' <summary>
  ''' Gives the views uniform fields
  ''' </summary>
  Public Shared Function GetOpportunityStandardFields() As List(Of StandardField)
    ' Twelve entries, or eleven in single-version mode. Only the two Description-block fields
    ' start hidden.
    Dim fields As New List(Of StandardField)

    fields.Add(New StandardField("AccountName", "Account"))
    fields.Add(New StandardField("Partner", "Contact"))
    fields.Add(New StandardField("Title", "Opportunity"))
    fields.Add(New StandardField("ProductName", "Product"))
    ' When Owner is left out, every later field moves one position earlier.
    If Not WellaBexApp.IsSingleVersion Then fields.Add(New StandardField("AccountOwnerName", "Owner"))
    fields.Add(New StandardField("SalesStageName", "Sales Stage"))
    ' The format string here is 0"%", where the quoted percent sign is a literal under .NET custom
    ' numeric formatting. A value of 45 would read 45%, with no scaling by 100.
    fields.Add(New StandardField("SalesStageProbability", "Probability", "Number", "0""%"""))
    fields.Add(New StandardField("LeadSourceName", "Lead Source"))
    ' C is the standard .NET currency format. For example, 1234.5 reads as $1,234.50 under an
    ' en-US culture.
    fields.Add(New StandardField("Amount", "Amount", "Currency", "C"))
    ' *** Hidden fields
    fields.Add(New StandardField("NextStep", "Next Step") With {.DefaultHidden = True})
    fields.Add(New StandardField("Description", "Description") With {.DefaultHidden = True})
    ' *** Hidden fields
    fields.Add(New StandardField("EnteredDate", "Entered Date", "DateTime", "d"))
    fields.Add(New StandardField("CloseDate", "Close Date", "DateTime", "d"))
    Return fields
  End Function

  ''' <summary>
  ''' Gives the views uniform fields
  ''' </summary>
  Public Shared Function GetLeadStandardFields() As List(Of StandardField)
    ' Eleven fields, all visible, with no formats, hidden entries or custom labels.
    Dim fields As New List(Of StandardField)

    fields.Add(New StandardField("ConvertedCompanyName", "Account"))
    fields.Add(New StandardField("ConvertedContactName", "Contact"))
    fields.Add(New StandardField("Title", "Title"))
    fields.Add(New StandardField("Email", "Email"))
    fields.Add(New StandardField("Phone", "Phone"))
    fields.Add(New StandardField("LeadStatus", "Status"))
    fields.Add(New StandardField("LeadStageName", "Stage"))
    fields.Add(New StandardField("LeadQualityName", "Quality"))
    fields.Add(New StandardField("LeadSourceName", "Lead Source"))
    fields.Add(New StandardField("OwnerName", "Owner"))
    fields.Add(New StandardField("CreationLocal", "Created"))

    Return fields
  End Function

  ''' <summary>
  ''' All ten fields carry an empty Type and Format, including the date, cost and revenue fields.
  ''' </summary>
  Public Shared Function GetCampaignStandardFields() As List(Of StandardField)
    Dim fields As New List(Of StandardField)

    fields.Add(New StandardField("Name", "Name"))
    fields.Add(New StandardField("StartDate", "Start"))
    fields.Add(New StandardField("EndDate", "End"))
    fields.Add(New StandardField("OwnerUserName", "Owner"))
    fields.Add(New StandardField("TypeName", "Type"))
    fields.Add(New StandardField("StatusName", "Status"))
    fields.Add(New StandardField("NumberSent", "Number Sent"))
    fields.Add(New StandardField("ActualCost", "Actual Cost"))
    fields.Add(New StandardField("ExpectedRevenue", "Expected Revenue"))
    fields.Add(New StandardField("ExpectedResponse", "Expected Response"))
    Return fields
  End Function

  ''' <summary>
  ''' Gives the views uniform fields
  ''' </summary>
  Public Shared Function GetCaseStandardFields() As List(Of StandardField)
    ' Five visible fields. CreationLocal is shown under the text Date.
    Dim fields As New List(Of StandardField)

    fields.Add(New StandardField("CaseNumber", "Number"))
    fields.Add(New StandardField("Title", "Title"))
    fields.Add(New StandardField("CreationLocal", "Date"))
    fields.Add(New StandardField("AssignedUserName", "User"))
    fields.Add(New StandardField("StatusName", "Status"))

    Return fields
  End Function

  ''' <summary>
  ''' Gives the views uniform fields
  ''' </summary>
  Public Shared Function GetSaleStandardFields() As List(Of StandardField)
    Dim fields As New List(Of StandardField)

    fields.Add(New StandardField("AccountName", "Account"))
    fields.Add(New StandardField("ContactName", "Contact"))
    fields.Add(New StandardField("OrderNumber", "Order #"))
    fields.Add(New StandardField("Description", "Description"))
    fields.Add(New StandardField("TermName", "Term"))
    fields.Add(New StandardField("StatusName", "Status"))
    fields.Add(New StandardField("OrderDate", "Sale Date", "DateTime", "d"))
    fields.Add(New StandardField("SaleRepName", "Sale Rep"))
    ' The format 0.00% uses the percent specifier, which multiplies by 100, so 0.075 reads as
    ' 7.50%. The quotation Rate field below treats the percent sign as a literal instead.
    fields.Add(New StandardField("TaxRate", "Tax Rate", "Number", "0.00%"))
    fields.Add(New StandardField("Tax", "Tax", "Currency", "C"))
    fields.Add(New StandardField("Total", "Total", "Currency", "C"))
    ' *** Hidden fields
    fields.Add(New StandardField("BtAddress1", "Bill Address line") With {.DefaultHidden = True})
    fields.Add(New StandardField("BtAddress2", "Bill Address line 2") With {.DefaultHidden = True})
    fields.Add(New StandardField("BtCity", "Bill City") With {.DefaultHidden = True})
    fields.Add(New StandardField("BtZip", "Bill Zip Code") With {.DefaultHidden = True})
    fields.Add(New StandardField("BtState", "Bill State") With {.DefaultHidden = True})
    ' *** Hidden fields
    fields.Add(New StandardField("Note", "Notes") With {.DefaultHidden = True})
    Return fields
  End Function

  Public Shared Function GetQuotationStandardFields() As List(Of StandardField)
    Dim fields As New List(Of StandardField)

    ' Twelve visible fields come before the hidden block: names, numbers, dates, the tax rate and
    ' four currency amounts.
    fields.Add(New StandardField("AccountName", "Account"))
    fields.Add(New StandardField("ContactName", "Contact"))
    fields.Add(New StandardField("QuoteNumber", "Quote #"))
    fields.Add(New StandardField("Description", "Description"))
    fields.Add(New StandardField("TermName", "Term"))
    fields.Add(New StandardField("QuoteDate", "Entered Date", "DateTime", "d"))
    fields.Add(New StandardField("ExpDate", "Exp Date", "DateTime", "d"))
    ' The format here is 0.00"%", where the quoted percent sign is a literal. The rate is expected
    ' as a percentage already, so 7.5 reads as 7.50%.
    fields.Add(New StandardField("Rate", "Tax Rate", "Number", "0.00""%"""))
    fields.Add(New StandardField("SH", "S&H", "Currency", "C"))
    fields.Add(New StandardField("Tax", "Tax", "Currency", "C"))
    fields.Add(New StandardField("SubTotal", "Sub-Total", "Currency", "C"))
    fields.Add(New StandardField("Total", "Total", "Currency", "C"))
    ' *** Hidden fields
    fields.Add(New StandardField("StAddress1", "Address line") With {.DefaultHidden = True})
    fields.Add(New StandardField("StAddress2", "Address line 2") With {.DefaultHidden = True})
    fields.Add(New StandardField("StCity", "City") With {.DefaultHidden = True})
    fields.Add(New StandardField("StZip", "Zip Code") With {.DefaultHidden = True})
    fields.Add(New StandardField("StState", "State") With {.DefaultHidden = True})
    fields.Add(New StandardField("BtAddress1", "Bill Address line") With {.DefaultHidden = True})
    fields.Add(New StandardField("BtAddress2", "Bill Address line 2") With {.DefaultHidden = True})
    fields.Add(New StandardField("BtCity", "Bill City") With {.DefaultHidden = True})
    fields.Add(New StandardField("BtZip", "Bill Zip Code") With {.DefaultHidden = True})
    fields.Add(New StandardField("BtState", "Bill State") With {.DefaultHidden = True})
    ' *** Hidden fields
    fields.Add(New StandardField("Note", "Notes") With {.DefaultHidden = True})
    Return fields
  End Function

  ''' <summary>
  ''' Gives the views uniform fields
  ''' </summary>
  Public Shared Function GetActivityStandardFields() As List(Of StandardField)
    ' Thirteen entries, or twelve in single-version mode, when AssignedTo is left out. None start
    ' hidden.
    Dim fields As New List(Of StandardField)
    fields.Add(New StandardField("AccountName", "Account"))
    fields.Add(New StandardField("Contact", "Contact"))
    fields.Add(New StandardField("Email", "E-mail"))
    fields.Add(New StandardField("Phone", "Phone"))
    fields.Add(New StandardField("Mobile", "Mobile"))
    fields.Add(New StandardField("ActivityTypeName", "Activity Type"))
    fields.Add(New StandardField("Name", "Regarding"))
    If Not WellaBexApp.IsSingleVersion Then fields.Add(New StandardField("AssignedTo", "Assigned To"))
    ' The format g is the standard general date with short time, so start and due show both date
    ' and time. The completed date is a ready-made string with no type.
    fields.Add(New StandardField("StartDate", "Start Date", "DateTime", "g"))
    fields.Add(New StandardField("EndDate", "Due Date", "DateTime", "g"))
    fields.Add(New StandardField("CompletedDateString", "Completed Date"))
    fields.Add(New StandardField("Priority", "Priority"))
    fields.Add(New StandardField("Status", "Status"))
    Return fields
  End Function

  ''' <summary>
  ''' Gives the views uniform fields
  ''' </summary>
  Public Shared Function GetActionPlanStandardFields() As List(Of StandardField)
    ' StartDate here has no type or format, unlike the g-formatted StartDate in the activity list.
    Dim fields As New List(Of StandardField)
    fields.Add(New StandardField("AccountName", "Account"))
    fields.Add(New StandardField("Contact", "Contact"))
    fields.Add(New StandardField("Email", "E-mail"))
    fields.Add(New StandardField("Phone", "Phone"))
    fields.Add(New StandardField("ActionPlanTypeName", "Plan Name"))
    fields.Add(New StandardField("StartDate", "Start Date"))
    fields.Add(New StandardField("Status", "Status"))
    Return fields
  End Function

#End Region

  ''' <summary>
  ''' This is private, so it is reachable only through IDescriptorInfo. It returns the same value as
  ''' the public Format property.
  ''' </summary>
  Private ReadOnly Property DataFormat() As String Implements common.IDescriptorInfo.DataFormat
    Get
      Return Me.Format
    End Get
  End Property

  ''' <summary>
  ''' Reachable only through IDescriptorInfo. It returns the backing field behind the Type property.
  ''' </summary>
  Private ReadOnly Property DataType() As String Implements common.IDescriptorInfo.DataType
    Get
      Return _type
    End Get
  End Property

  ''' <summary>
  ''' Public alias for DisplayName, which is also what ToString returns.
  ''' </summary>
  Public ReadOnly Property Name() As String Implements common.IDescriptorInfo.Name
    Get
      Return Me.DisplayName
    End Get
  End Property

  ''' <summary>
  ''' Every StandardField reports Guid.Empty, so FieldId cannot tell one standard field from
  ''' another; FieldName is what identifies them.
  ''' </summary>
  Private ReadOnly Property FieldId() As System.Guid Implements common.IDescriptorInfo.FieldId
    Get
      Return Guid.Empty
    End Get
  End Property

  ''' <summary>
  ''' Fixed at 0 for every instance, so all standard fields tie on sort order.
  ''' </summary>
  Public ReadOnly Property SortOrder() As Integer Implements common.IDescriptorInfo.SortOrder
    Get
      Return 0
    End Get
  End Property

  ''' <summary>
  ''' Always True, regardless of DefaultHidden.
  ''' </summary>
  Public ReadOnly Property Enabled() As Boolean Implements common.IDescriptorInfo.Enabled
    Get
      Return True
    End Get
  End Property

End Class
