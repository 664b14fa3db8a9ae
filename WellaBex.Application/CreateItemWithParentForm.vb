' Dialog that gathers a name, a parent chosen in cmbParentID, a description and an enabled flag,
' exposing each as a property backed by its control. Callers can set NameRequred, EnabledVisible
' and ObjectTypeID, then read the properties once the dialog closes with OK. Clicking OK runs
' ValidateStage, which keeps the form open while a required name is blank. txtName_Validated shows
' the same error when focus leaves the name box.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports WellaBex.CommonData.MetaData
Imports WellaBex.BusinessLayer.BusinessObjects
Imports WellaBex.Wcf.Interface

Public Class CreateItemWithParentForm

    ''' <summary>
    ''' Both flags start False, so a name is optional until NameRequred is set.
    ''' </summary>
    Private _NameRequred As Boolean
    Private _enabledVisible As Boolean

#Region "Public Properties"

    Public Property ItemName() As String
        Get
            Dim result As String
            result = txtName.Text

            ' When the name box is blank and a name is not required, the selected parent's text
            ' becomes the name; an empty box with a parent shown as "Root" yields "Root", and with
            ' no selection the empty text is returned.
            If (String.IsNullOrEmpty(result) AndAlso Not NameRequred) Then
                Dim value = Me.cmbParentID.SelectedItem
                If (Not value Is Nothing) Then
                    result = value.ToString
                End If
            End If

            Return result
        End Get
        Set(ByVal value As String)
            txtName.Text = value
        End Set
    End Property


    Public Property ParentID() As Guid
        Get
            Return cmbParentID.SelectedId
        End Get
        Set(ByVal value As Guid)
            cmbParentID.SelectedId = value
        End Set
    End Property


    Public Property Description() As String
        Get
            Return txtDescription.Text
        End Get
        Set(ByVal value As String)
            txtDescription.Text = value
        End Set
    End Property

    Public Property IsEnabled() As Boolean
        Get
            Return chkEnabled.Checked
        End Get
        Set(ByVal value As Boolean)
            chkEnabled.Checked = value
        End Set
    End Property

    Public Property ObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return cmbParentID.ObjectTypeID
        End Get
        Set(ByVal value As WellaBex.CommonData.ObjectTypeID)
            cmbParentID.ObjectTypeID = value
        End Set
    End Property

    Public Property NameRequred() As Boolean
        Get
            Return _NameRequred
        End Get
        Set(ByVal value As Boolean)
            _NameRequred = value
        End Set
    End Property

    Public Property EnabledVisible() As Boolean
        Get
            Return _enabledVisible
        End Get
        Set(ByVal value As Boolean)
            _enabledVisible = value
            ' The checkbox visibility follows the flag; the field itself is only read back by the
            ' getter.
            chkEnabled.Visible = value
        End Set
    End Property

#End Region

#Region "Events"
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Returning early leaves DialogResult unset, so the dialog stays open for correction.
        If Not ValidateStage() Then
            Exit Sub
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub txtName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.Validated
        If (NameRequred AndAlso String.IsNullOrEmpty(Me.txtName.Text)) Then
            Me.ErrorProvider1.SetError(txtName, "Name is required.")
            Exit Sub
        End If
        ' An empty message clears any error shown earlier.
        ErrorProvider1.SetError(txtName, "")
    End Sub
#End Region

#Region "Functions"
    Private Function ValidateStage() As Boolean
        Dim nameMissing As Boolean = False

        ' Same rule as txtName_Validated, checked again here since Validated only runs when focus
        ' leaves the box.
        If (String.IsNullOrEmpty(Me.txtName.Text) AndAlso Me.NameRequred) Then
            Me.ErrorProvider1.SetError(txtName, "Name is required.")
            nameMissing = True
        Else
            ErrorProvider1.SetError(txtName, "")
        End If

        If (nameMissing) Then
            Return False
        End If

        Return True
    End Function


#End Region

End Class
