' Serializable contract for an email address with a display name and an optional Self flag, built
' from contact data.
Imports System.Runtime.Serialization
Imports WellaBex.BusinessLayer

<Serializable, DataContract>
Partial Public Structure EmailAddress

    <DataMember>
    Public Property Email As String
    <DataMember>
    Public Property Name As String
    <DataMember>
    Public Property Self As Boolean?

    Public Sub New(source As IContactData)
        Me.New(source, source.Email)
    End Sub

    ''' <summary>
    ''' Name rule: no source gives no name, no company gives the contact name, otherwise "Contact
    ''' (Company)".
    ''' </summary>
    Public Sub New(source As IContactData, email As String, Optional self As Boolean? = Nothing)
        Me.New()
        _Self = self

        _Email = email
        If source Is Nothing Then
            _Name = Nothing
        ElseIf String.IsNullOrEmpty(source.CompanyName) Then
            _Name = source.ContactName
        Else
            _Name = String.Format("{0} ({1})", source.ContactName, source.CompanyName)
        End If
    End Sub
End Structure
