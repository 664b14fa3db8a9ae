' Finds an instance of T by its GUID in the given queryable table.
Namespace Linq
Public Interface ILinqDataHelper(Of T As Class)
	Function Find(ByVal id As Guid, ByVal table As IQueryable(Of T)) As T
End Interface
End Namespace
