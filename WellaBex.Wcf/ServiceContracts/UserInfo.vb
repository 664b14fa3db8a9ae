Imports System.Runtime.Serialization

Namespace ServiceContracts

    <DataContract(Namespace:="http://schemas.datacontract.org/2004/07/WellaBex.Wcf.Interface.ServiceContracts")>
    Public Structure UserInfo

        <DataMember>
        Public Property ContactInfo As String
        <DataMember>
        Public Property UserName As String

        ''' <summary>
        ''' Without contact info the text is a fixed notice; the user name line is added only when
        ''' UserName is not empty, after a newline.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim text As String
            If String.IsNullOrEmpty(Me.ContactInfo) Then
                text = "User didn't provide contact  information"
            Else
                text = "Contact info: " & Me.ContactInfo
            End If
            If Not String.IsNullOrEmpty(Me.UserName) Then text &= Environment.NewLine & "Registered user:" & Me.UserName
            Return text
        End Function
    End Structure
End Namespace
