Imports System.IO
Imports WellaBex.BusinessLayer
Imports Janus.Windows.GridEX

Public Class CreateDatabaseForm
    Inherits System.Windows.Forms.Form
    Private _isDefault As Boolean = False
    Dim minSize, maxSize As Size
    Dim isMinSize As Boolean

#Region "Constructors"
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="isDefault">Specifies whether we create database for the
    ''' client or with all default values</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal isDefault As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Dim location As String = WellaBexApp.GetLocalDatabasesFolder

        Me.txtLocation.Text = location

        If (isDefault = True) Then
            _isDefault = True
        End If

        ' maxSize must be captured before the shrink below, and minSize after it, or both would
        ' hold the same size.
        maxSize = Me.Size
        ' Collapses the form by two and a half location-box heights. For example, with a 21-pixel
        ' box, 52.5 is subtracted, so a 300-pixel form becomes 247.5, which CInt rounds to 248.
        Me.Height = CInt(Me.Height - txtLocation.Height * 2.5)
        minSize = Me.Size
        ' The dialog always opens collapsed, with the location field hidden.
        SetSize(True)
    End Sub
#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Returns wether we should pre-populate database with sample data
    ''' or create a clear database
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsPrepopulated() As Boolean
        Get
            Return Me.rbPrepoluated.Checked
        End Get
    End Property

    ''' <summary>
    ''' Sets/Retrieves new database name
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DatabaseName() As String
        Get
            Return txtDatabaseName.Text
        End Get
        Set(ByVal Value As String)
            txtDatabaseName.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets/retrieves database location
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DatabaseLocation() As String
        Get
            ' The result always ends with exactly one backslash so a file name can be appended.
            ' For example, "C:\Db" becomes "C:\Db\", and empty text gives "\".
            If txtLocation.Text.EndsWith("\") Then
                Return txtLocation.Text
            Else
                Return txtLocation.Text & "\"
            End If
        End Get
        Set(ByVal Value As String)
            txtLocation.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets/retrieves new database password
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Password() As String
        Get
            Return txtPassword.Text
        End Get
        Set(ByVal Value As String)
            txtPassword.Text = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Event handler for OK button
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' isValid is set True when any check fails; the dialog closes only if it stays False.
        Dim isValid As Boolean = False
        Me.ErrorProvider1.Clear()

        If String.IsNullOrEmpty(txtDatabaseName.Text) Then
            Me.ErrorProvider1.SetError(Me.txtDatabaseName, "Database name cannot be empty.")
            isValid = True
        End If

        If String.IsNullOrEmpty(txtPassword.Text) Then
            Me.ErrorProvider1.SetError(Me.txtPassword, "Please specify password.")
            isValid = True
        End If

        ' The folder is checked even while the field is collapsed, so the constructor's default
        ' location must exist.
        If Not Directory.Exists(Me.txtLocation.Text) Then
            Me.ErrorProvider1.SetError(Me.txtLocation, "Can't find specified directory " & txtLocation.Text & ".")
            isValid = True
        End If

        If Not isValid Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Event handler for Browse button
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim fb As FolderBrowserDialog = New FolderBrowserDialog
        fb.ShowNewFolderButton = True

        ' Browsing creates the root and Databases folders even if the dialog is then cancelled; it
        ' starts there, not at the current text.
        Dim path As String = BizUtils.RootLocalFolder
        If Not Directory.Exists(path) Then Directory.CreateDirectory(path)
        path &= "\Databases"
        If Not Directory.Exists(path) Then Directory.CreateDirectory(path)

        fb.SelectedPath = path

        If fb.ShowDialog = DialogResult.OK Then
            txtLocation.Text = fb.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Event handler for textual input changes
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtDatabaseName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDatabaseName.KeyPress
        ' Control characters are let through so Backspace and clipboard shortcuts still work.
        If Not (Char.IsLetterOrDigit(e.KeyChar) Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub CreateDatabaseForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' A default database starts focus on the password, otherwise on the name.
        If _isDefault Then
            txtPassword.Focus()
        Else
            txtDatabaseName.Focus()
        End If
    End Sub

    Private Sub UiGroupBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UiGroupBox1.Click

    End Sub

    Private Sub SetSize(ByVal setMin As Boolean)
        ' isMinSize records the current state so cmdMore can toggle it.
        isMinSize = setMin
        If setMin Then
            cmdMore.Text = "more >>"
            Me.Size = minSize
            txtLocation.Visible = False
            btnBrowse.Visible = False
        Else
            cmdMore.Text = "less >>"
            Me.Size = maxSize
            txtLocation.Visible = True
            btnBrowse.Visible = True
        End If
    End Sub

    Private Sub cmdMore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMore.Click
        SetSize(Not isMinSize)
    End Sub
End Class
