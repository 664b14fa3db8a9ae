''' <summary>
''' Base of the table rows whose common columns are kept in a CommonData document (a quotation's
''' row gives its CommonData as the business object's common object).
''' </summary>
<Serializable()> _
Public MustInherit Class CloneTableBase

    Public MustOverride Property CommonData() As WellaBex.CommonData.CDocument

End Class
