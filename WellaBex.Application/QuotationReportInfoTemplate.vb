''' <summary>
''' The sender's details printed on quotation reports (name, company, address, phone, e-mail),
''' kept per user as XML (XmlSerializer) and filled from My.Settings when nothing is stored yet.
''' A structure, so a template read from nowhere starts with every field empty.
''' </summary>
<Serializable()>
Public Structure QuotationReportInfoTemplate
    Public Property Name As String
    Public Property Company As String
    Public Property Address As String
    Public Property Address2 As String
    Public Property City As String
    Public Property State As String
    Public Property Zip As String
    Public Property Phone As String
    Public Property Email As String
End Structure
