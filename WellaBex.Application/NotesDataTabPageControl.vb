' Grid page for account, contact or opportunity notes, with NoteType choosing which one. NoteType
' sets the parent and own object type IDs and the collection type that GetNewItem casts DataSource
' to; any other value gives Unknown or an exception. New and edit forms are NotesDataForm
' instances, and encrypted notes are marked while the grid formats rows.
Imports Janus.Windows.GridEX
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class NotesDataTabPageControl : Inherits DataTabPageControl

    ''' <summary>
    ''' Account notes are the default until NoteType is set.
    ''' </summary>
    Private _type As NoteType = WellaBex.Application.NoteType.AccountNote

    Public Sub New()
        MyBase.New()
        InitializeComponent()

        ' In the single version the Owner column is hidden; layout is suspended so the grid is
        ' redrawn once.
        If WellaBexApp.IsSingleVersion Then
            GridEX.SuspendLayout()
            GridEX.CurrentTable.Columns("Owner").Visible = False
            GridEX.ResumeLayout()
        End If
    End Sub

    Property NoteType() As NoteType
        Get
            Return _type
        End Get
        Set(ByVal value As NoteType)
            _type = value
        End Set
    End Property

    Protected Overrides ReadOnly Property ParentObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Select Case NoteType
                Case NoteType.AccountNote
                    Return ObjectTypeID.AccountID

                Case NoteType.ContactNote
                    Return ObjectTypeID.ContactID

                Case NoteType.OpportunityNote
                    Return WellaBex.CommonData.ObjectTypeID.OpportunityID

                Case Else
                    Return WellaBex.CommonData.ObjectTypeID.Unknown
            End Select
        End Get
    End Property

    Protected Overrides ReadOnly Property CheckObjectAccessParameters() As CheckObjectAccessParameters
        Get
            Return New CheckObjectAccessParameters With {.CheckOwner = True}
        End Get
    End Property

    Protected Overrides ReadOnly Property OwnObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Select Case NoteType
                Case NoteType.AccountNote
                    Return WellaBex.CommonData.ObjectTypeID.AccountNotes

                Case NoteType.ContactNote
                    Return WellaBex.CommonData.ObjectTypeID.ContactNotes

                Case NoteType.OpportunityNote
                    Return WellaBex.CommonData.ObjectTypeID.OpportunityNotes

                Case Else
                    Return WellaBex.CommonData.ObjectTypeID.Unknown
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The form title depends only on the mode, and obj is not used, so any mode other than Edit is
    ''' titled as a new note.
    ''' </summary>
    Friend Overrides Function GetDataForm(ByVal mode As DataFormMode, ByVal obj As Object) As DataForm
        Dim f As New NotesDataForm(mode)

        If mode = DataFormMode.Edit Then
            f.Text = "Edit Notes"
        Else
            f.Text = "New Note"
        End If

        Return f
    End Function

    ''' <summary>
    ''' DataSource must be the collection matching _type, for example ContactNotes when NoteType is
    ''' ContactNote; a mismatch makes CType throw InvalidCastException.
    ''' </summary>
    Friend Overrides Function GetNewItem() As ICslaTransition
        Select Case _type
            Case NoteType.AccountNote
                Return CType(DataSource, AccountNotes).CreateNew()

            Case NoteType.ContactNote
                Return CType(DataSource, ContactNotes).CreateNew()

            Case NoteType.OpportunityNote
                Return CType(DataSource, OpportunityNotes).CreateNew()

            Case Else
                Throw New NotImplementedException
        End Select
    End Function

    Private Sub InitializeComponent()
        Dim GridEX_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NotesDataTabPageControl))
        CType(Me.gbBackground, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBackground.SuspendLayout()
        CType(Me.GridEX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridEX
        '
        GridEX_DesignTimeLayout.LayoutString = resources.GetString("GridEX_DesignTimeLayout.LayoutString")
        Me.GridEX.DesignTimeLayout = GridEX_DesignTimeLayout
        Me.GridEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        '
        'NotesDataTabPageControl
        '
        Me.Name = "NotesDataTabPageControl"
        CType(Me.gbBackground, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBackground.ResumeLayout(False)
        CType(Me.GridEX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private Sub GridEX_FormattingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles GridEX.FormattingRow
        Dim item As IEncryptable

        ' Rows whose data is not IEncryptable keep their default look.
        item = TryCast(e.Row.DataRow, IEncryptable)

        If item IsNot Nothing Then
            Dim key As CryptoKeyInfo = item.CryptoKey

            ' Only a key that is present and not empty marks the row. Cell 1 gets a light yellow
            ' background, reusing its existing format style if it has one, and cell 0 gets an
            ' image and a tooltip naming the key.
            If key IsNot Nothing AndAlso
                Not key.IsEmpty Then

                Dim fs As GridEXFormatStyle = e.Row.Cells(1).FormatStyle

                If fs Is Nothing Then fs = New GridEXFormatStyle
                fs.BackColor = System.Drawing.Color.LightYellow
                e.Row.Cells(1).FormatStyle = fs

                e.Row.Cells(0).ImageIndex = 18
                e.Row.Cells(0).ToolTipText = String.Format("Encrypted with key: '{0}'", key.Name)
            End If
        End If
    End Sub

End Class
