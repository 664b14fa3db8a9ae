' Shows the databases reported by the application's loader factory and lets the user open one or
' delete one. On load, every database is listed in an "all" group, and the three most recently
' accessed are added again to a "recent" group, so one database can appear as two items. Selecting
' an item enables OK and Delete. After the dialog closes with OK, the caller reads SelectedDb.
Imports WellaBex.CommonData.Interfaces
Imports WellaBex.Windows.Desktop.ObjectFactories
Imports System.Windows.Forms
Imports WellaBex.DataLayer

Public Class OpenLocalDatabaseDialog

#Region "Constructor"
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region

#Region "Fields"
    Private dbFactory As IDbLoaderFactory
#End Region

#Region "Initialisation"
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        ' The factory has to be assigned before LoadDatabases, which reads it.
        Me.dbFactory = WellaBexApp.DbLoaderFactory

        LoadDatabases()

        Dim allowDelete As Boolean = Me.dbFactory.AllowDelete

        btnDelete.Visible = allowDelete
        btnDelete.Enabled = False

    End Sub

    Private Sub LoadDatabases()

        ' Clear removes items and columns but keeps the designer's groups, which are looked up by
        ' name below.
        lvTemplates.Clear()

        Dim lvgAll As ListViewGroup = lvTemplates.Groups("lvgAll")
        Dim allDbs As New List(Of DbName)
        For Each db As DbName In Me.dbFactory.GetDbNames()
            allDbs.Add(db)
            AddItem(db, lvgAll)
        Next

        ' Sort orders the items by text, so the item selected here is alphabetically first.
        If lvTemplates.Items.Count > 0 Then
            lvTemplates.Sort()
            lvTemplates.Items(0).Selected = True
        End If

        Dim lvgRecent As ListViewGroup = lvTemplates.Groups("lvgRecent")
        Dim first As Boolean = True

        ' With five databases, the three with the latest LastAccessUtc each get a second item,
        ' newest first, and the newest is selected. With fewer than three, every database is
        ' added.
        For Each db As DbName In allDbs.OrderByDescending(Function(x) x.LastAccessUtc).Take(3)
            Dim item As ListViewItem = AddItem(db, lvgRecent)
            If first Then
                first = False
                item.Selected = True
            End If
        Next

    End Sub

    Private Function AddItem(ByVal dbName As DbName, ByVal group As ListViewGroup) As ListViewItem
        ' The image index is 0 from the list's image list, and the DbName is kept in Tag for later
        ' lookup.
        Dim item As ListViewItem = lvTemplates.Items.Add(dbName.Name, 0)
        item.Tag = dbName
        group.Items.Add(item)
        Return item
    End Function
#End Region

#Region "Methods"

    Private Sub lvReports_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvTemplates.DoubleClick
        If lvTemplates.SelectedItems.Count > 0 Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub lvReports_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvTemplates.SelectedIndexChanged
        If lvTemplates.SelectedItems.Count > 0 Then
            EnableButtons()
        Else
            DisableButtons()
        End If
    End Sub

    Private Sub EnableButtons()
        Me.btnOK.Enabled = True
        Me.btnDelete.Enabled = True
    End Sub

    Private Sub DisableButtons()
        Me.btnOK.Enabled = False
        Me.btnDelete.Enabled = False
    End Sub

    Public ReadOnly Property SelectedDb() As DbName
        Get
            If lvTemplates.SelectedItems.Count > 0 Then
                Dim item As ListViewItem = lvTemplates.SelectedItems(0)
                Dim dbName As DbName = CType(item.Tag, DbName)

                ' Returns Nothing when nothing is selected or when the factory no longer reports
                ' the database as existing.
                If Me.dbFactory.Exists(dbName) Then
                    Return dbName
                End If
            End If
            Return Nothing
        End Get
    End Property

#End Region

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        If lvTemplates.SelectedItems.Count > 0 Then
            Dim item As ListViewItem = lvTemplates.SelectedItems(0)

            Me.dbFactory.Delete(CType(item.Tag, DbName))
            ' Every item whose Tag equals the deleted one is removed, so both its "all" and
            ' "recent" entries go. ToList takes a copy first because the items collection cannot
            ' be changed while it is being enumerated.
            For Each twin As ListViewItem In lvTemplates.Items.Cast(Of ListViewItem)().Where(Function(x) x.Tag.Equals(item.Tag)).ToList()
                lvTemplates.Items.Remove(twin)
            Next
        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
