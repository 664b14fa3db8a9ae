' Window showing audit data for one object. Init(IHasId) builds the caption from the object's
' readable name, then Init(Guid) passes a request for that id to the tab page control. Whenever
' that control's selection changes, the selected value is rendered as text in txtCurrent.
Imports WellaBex.BusinessLayer

Public Class AuditObjectDataForm

    Public Sub New()
        MyBase.New()

        Me.InitializeComponent()
    End Sub

    Private Sub OnSelectionChanged(sender As Object, e As EventArgs) Handles AuditDataTabPageControl1.SelectionChanged
        Dim result = Me.AuditDataTabPageControl1.CurrentObject
        If (result Is Nothing) Then
            Me.txtCurrent.Text = "No information from the server"

        ElseIf TypeOf (result) Is WellaBex.Wcf.ServiceContracts.AuditObjectData Then
            Dim data = CType(result, WellaBex.Wcf.ServiceContracts.AuditObjectData)
            Me.txtCurrent.Text = data.Data

        ElseIf TypeOf (result) Is String Then
            Me.txtCurrent.Text = CStr(result)

        ElseIf TypeOf result Is IFormattable Then
            Me.txtCurrent.Text = DirectCast(result, IFormattable).ToString(Nothing, Nothing)

        Else
            Me.txtCurrent.Text = result.ToString()
        End If
    End Sub

    Public Sub Init(obj As IHasId)
        If (obj IsNot Nothing) Then
            Dim name As String
            If (TypeOf obj Is IConnectableObject) Then
                name = DirectCast(obj, IConnectableObject).QueryObjectHumanReadableName()
            Else
                name = obj.ToString()
            End If
            ' CR and LF become spaces so a multi-line name fits the one-line caption, e.g. "A" CR
            ' LF "B" becomes "A  B".
            Me.Text = String.Format("Audit information for {0}", name.Replace(Chr(13), " ").Replace(Chr(10), " "))
            ' Reached only for a non-null object; Nothing leaves the generic caption and sends no
            ' request.
            Init(obj.Id)
        Else
            Me.Text = "Audit information"
        End If
    End Sub

    Public Sub Init(id As Guid)
        ' The request carries a one-element Ids array.
        AuditDataTabPageControl1.Init(New WellaBex.Wcf.ServiceContracts.AuditObjectRequest() With {.Ids = {id}})
    End Sub

    Friend ReadOnly Property AuditDataTabPageControl() As AuditDataTabPageControl
        Get
            Return AuditDataTabPageControl1
        End Get
    End Property
End Class
