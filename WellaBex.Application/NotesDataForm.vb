' Edits a single note record on top of DataForm. When the data source changes, it binds the note
' text box to Note and the form's CryptoKey property to CryptoKey. It keeps that second binding so
' its Format and Parse events can replace any non-CryptoKeyInfo value. Saving is blocked for a
' blank note, and editing is allowed only for owned items.
Imports WellaBex.WinControls.CommonControls
Imports WellaBex.BusinessLayer

Public Class NotesDataForm
    Inherits DataForm

    Private WithEvents CryptoBinding As Binding

    Sub New(ByVal editmode As DataFormMode)
        MyBase.New(editmode)
        InitializeComponent()
    End Sub

    Protected Overrides ReadOnly Property CloseBottomPane() As Boolean?
        Get
            Return True
        End Get
    End Property

    Public Overrides Function ValidateData() As Boolean
        ' Whitespace-only text counts as blank, so an error box is shown and validation fails.
        If String.IsNullOrWhiteSpace(Me.NoteDataControl1.txtNote.Text) Then
            WellaBexApp.Show(Me, "Please enter a note.", _
                                System.Windows.Forms.MessageBoxButtons.OK, _
                                System.Windows.Forms.MessageBoxIcon.Error)
            Return False
        End If

        Return True
    End Function


    Protected Overrides Sub OnDataSourceChangedInner()
        AddBinding(Me.NoteDataControl1.txtNote, "Text", "Note")
        ' Keeping the returned binding in the WithEvents field is what attaches the Format and
        ' Parse handlers below.
        Me.CryptoBinding = AddBinding(Me, "CryptoKey", "CryptoKey")
    End Sub

    Protected Overrides Function CanEditCurrentItem() As Boolean
        Dim curItem As Object = UIUtils.GetCurrentContentItem(Me)
        ' With no current item, editing is refused before any ownership check.
        If curItem Is Nothing Then Return False
        Return Settings.DetectIsOwner(curItem, WellaBex.CommonData.DataManagement.OwnershipMode.Default)
    End Function

    Protected Overrides Sub UpdateEditable(ByVal isEditable As Boolean)
        Me.NoteDataControl1.Enabled = isEditable
    End Sub

#Region "Cryptographic Key Management"
    Protected Overrides ReadOnly Property SupportsCryptoKeys() As Boolean
        Get
            Return True
        End Get
    End Property


    Private Sub CryptoBinding_Format(ByVal sender As Object, ByVal e As System.Windows.Forms.ConvertEventArgs) Handles CryptoBinding.Format
        ' A null or foreign value becomes an empty CryptoKeyInfo, so the CryptoKey property only
        ' receives that type.
        If Not TypeOf e.Value Is CryptoKeyInfo Then
            e.Value = New CryptoKeyInfo
        End If
    End Sub

    Private Sub CryptoBinding_Parse(ByVal sender As Object, ByVal e As System.Windows.Forms.ConvertEventArgs) Handles CryptoBinding.Parse
        ' Values written back to the source get the same substitution.
        If Not TypeOf e.Value Is CryptoKeyInfo Then
            e.Value = New CryptoKeyInfo
        End If
    End Sub
#End Region
End Class
