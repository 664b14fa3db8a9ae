' Shows the attachments of a data source in a grid and lets the user add, open and delete them.
' The source is either an IAttachmentsCollectionWrapper, which TransformDataSource keeps and
' replaces with an array for binding, or an IAttachmentCollection left in mDataSource. All add
' paths (the Add New dialog, the multi-file dialog and file drops) get an item from
' GetNewItemInner and pass it to AddAttachment. AddAttachment uploads local files, adds the item,
' saves it, and is followed by RefreshAttachments. ItemType must be set to something other than
' None before adding or opening, or AssertAttachmentType throws.
Imports WellaBex.BusinessLayer

''' <summary>
''' Displays Attachments
''' </summary>
''' <remarks>
''' This control should be used as base for all controls where only attachments is displayed
''' </remarks>
Public Class AttachmentsDataTabPageControl

    Inherits WellaBex.Application.DataTabPageControl
    ''' <summary>
    ''' Set by TransformDataSource on each data source change; when not Nothing it takes priority
    ''' over mDataSource for listing, creating, adding and deleting attachments.
    ''' </summary>
    Private attachmentsCollection As IAttachmentsCollectionWrapper
    ''' <summary>
    ''' Backing field of ItemType; None blocks adding and opening, and DataBase skips the file
    ''' upload in AddAttachment.
    ''' </summary>
    Private attachmentType As WellaBex.BusinessLayer.AttachmentType

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call
    End Sub

#Region "Used as default "

    Protected Overrides ReadOnly Property ParentObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.Unknown
        End Get
    End Property

    Protected Overrides ReadOnly Property OwnObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.AttachmentID
        End Get
    End Property

#End Region

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)

        ' The button in the Path column raises GridEX_ColumnButtonClick, which opens the
        ' attachment with noCache set to True.
        Me.GridEX.RootTable.Columns("Path").ButtonImage = Me.ImageList1.Images(0)
    End Sub

    Friend Overrides Function GetDataForm(ByVal mode As WellaBex.Application.DataFormMode, ByVal obj As Object) As WellaBex.Application.DataForm
        ' The obj argument is ignored; the form depends only on mode.
        Return GetDataFormInner(mode)
    End Function

    Private Function GetDataFormInner(ByVal mode As WellaBex.Application.DataFormMode) As WellaBex.Application.AttachmentsDataForm
        ' Callers asking for an Edit form get Nothing, so editing through this control never shows
        ' a dialog.
        If mode = Application.DataFormMode.Edit Then
            'editing should be disabled
            Return Nothing
        End If

        Dim dataForm As AttachmentsDataForm
        dataForm = New WellaBex.Application.AttachmentsDataForm(mode)
        If mode = WellaBex.Application.DataFormMode.Edit Then
            dataForm.Text = "Edit Attachments"
        Else
            dataForm.Text = "New Attachment"
        End If

        Return dataForm
    End Function

    Protected Overrides Sub SetEnableAddNew(ByVal enabled As Boolean)
        MyBase.SetEnableAddNew(enabled)

        ' Keeps the multi-file button enabled exactly when the base add-new action is.
        Me.btnAddNewMany.Enabled = enabled
    End Sub

    ''' <summary>
    ''' obj is ByRef so the grid binds to the array instead of the wrapper. A source that is not a
    ''' wrapper leaves obj untouched and resets the field to Nothing, so later calls fall back to
    ''' mDataSource.
    ''' </summary>
    Protected Overrides Sub TransformDataSource(ByRef obj As Object)
        attachmentsCollection = TryCast(obj, IAttachmentsCollectionWrapper)
        If attachmentsCollection IsNot Nothing Then
            obj = attachmentsCollection.ToArray()
        End If
    End Sub

    ''' <summary>
    ''' Trys to create a new item
    ''' </summary>
    ''' <returns>The new item for the collection</returns>
    Friend Overrides Function GetNewItem() As ICslaTransition
        Return GetNewItemInner()
    End Function

    ''' <summary>
    ''' Current attachments from the wrapper, else from an IAttachmentCollection source, else
    ''' Nothing; AddFiles uses it to find names already attached.
    ''' </summary>
    Private ReadOnly Property ResolveCollection() As IAttachmentInfo()
        Get
            If attachmentsCollection IsNot Nothing Then
                Return attachmentsCollection.ToArray.ToArray()
            End If

            Dim collection As IAttachmentCollection
            collection = TryCast(mDataSource, IAttachmentCollection)
            If collection IsNot Nothing Then
                Return collection.GetAttachments().ToArray()
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Trys to create a new item
    ''' </summary>
    ''' <returns>The new item for the collection</returns>
    Private Function GetNewItemInner() As IAttachmentInfo
        ' Returns Nothing when the source is neither kind of collection; every caller treats that
        ' as a silent no-op.
        If attachmentsCollection IsNot Nothing Then
            Return attachmentsCollection.CreateNewAttachment()
        End If

        If TypeOf Me.mDataSource Is IAttachmentCollection Then
            Dim attachmentInfo As IAttachmentInfo
            attachmentInfo = CType(Me.mDataSource, IAttachmentCollection).CreateNewAttachment
            Return attachmentInfo
        End If

        Return Nothing
    End Function

    Private Sub AddAttachment(ByVal newItem As IAttachmentInfo)
        If newItem Is Nothing Then
            Exit Sub
        End If

        'File attachments cannot be modified after being uploaded.
        If attachmentType <> WellaBex.BusinessLayer.AttachmentType.DataBase AndAlso _
            newItem.Path.Contains(System.IO.Path.DirectorySeparatorChar) Then
            ' A Path with a directory separator is a local file to upload: Save gets a FileInfo
            ' for the full path, and the item keeps only the name, e.g. C:\Docs\a.pdf becomes
            ' a.pdf.
            Dim fi As System.IO.FileInfo
            fi = New System.IO.FileInfo(newItem.Path)
            newItem.Path = fi.Name

            Try
                AttachmentsHelper.Save(newItem.Id, attachmentType, fi)
            Catch ex As IO.IOException
                WellaBexApp.Show(ParentForm, _
                                    String.Format("Cannot save file '{0}' to WellaBex attachment - make sure that the source file exists and not blocked by some other process", newItem.Path), _
                                    "Saving WellaBex attachment", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Only IOException is caught; clearing newItem makes the check below skip adding
                ' and saving, so a failed upload leaves no record.
                newItem = Nothing
            End Try
        End If

        If newItem Is Nothing Then
            Exit Sub
        End If

        'Add newItem
        If attachmentsCollection IsNot Nothing Then
            ' The item is added to its collection before SaveObject is called on it.
            attachmentsCollection.AddItem(newItem)
        Else
            ' Reached only when there is no wrapper; items come from GetNewItemInner, which
            ' creates them through this same IAttachmentCollection.
            CType(Me.mDataSource, IAttachmentCollection).AddItem(newItem)
        End If

        'save newItem (the attachment)
        CType(newItem, WellaBex.BusinessLayer.IClaritySaveable).SaveObject()
    End Sub

    ''' <summary>
    ''' Pushes pending bindings on the main form, hides its upload view and rereads the first
    ''' binding of this control so the grid shows the new attachments.
    ''' </summary>
    Private Sub RefreshAttachments()
        WellaBexApp.MainForm.UpdateCurrentBindings()
        WellaBexApp.MainForm.ShowUploadAttachments(False)

        'read attachments when control is visible
        'DONT CALL Me.LoadData()
        Try
            ' Any failure is ignored, including the case where the control has no data bindings
            ' and Item(0) throws.
            Me.DataBindings.Item(0).ReadValue()
        Catch ex As Exception
        End Try
    End Sub

    Protected Overrides Sub AddNew()
        ' Throws before anything is created if ItemType is still None.
        AssertAttachmentType()

        Dim newItem As IAttachmentInfo
        newItem = GetNewItemInner()
        If newItem Is Nothing Then
            Exit Sub
        End If

        ' The dialog edits newItem directly as its DataSource, so Path is read from the item after
        ' it closes; Using disposes the dialog on every exit.
        Using attachmentDataForm As AttachmentsDataForm = GetDataFormInner(Application.DataFormMode.AddNew)
            'show attachment dialog
            attachmentDataForm.DataSource = newItem

            If attachmentDataForm.ShowDialog(Me.ParentForm) <> System.Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            ' With no file chosen the new item is dropped without being added or saved.
            If String.IsNullOrEmpty(newItem.Path) Then
                WellaBexApp.Show(Me.ParentForm, "File not selected.", WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            AddAttachment(newItem)
            RefreshAttachments()
        End Using
    End Sub

    Protected Overrides Function DeleteSelectedObjects(ByVal askedMsg As String) As Boolean
        ' Only wrapper-based sources are deleted here, all under one locked open connection; other
        ' sources use the base implementation.
        If Me.attachmentsCollection IsNot Nothing Then
            Using cm = ConnectionManager.LockOpenConnection()
                Dim selectedRowsCount As Integer
                selectedRowsCount = GridEX.SelectedItems.Count
                If selectedRowsCount <= 0 Then
                    Return False
                End If

                Dim ids As HashSet(Of Guid) = New HashSet(Of Guid)
                Dim attachmentsToBeDeleted As Dictionary(Of Janus.Windows.GridEX.GridEXRow, IAttachmentInfo) = New Dictionary(Of Janus.Windows.GridEX.GridEXRow, IAttachmentInfo)

                Dim i As Integer
                For i = 0 To selectedRowsCount - 1
                    ' Per-row failures are swallowed, e.g. a DataRow that is not an
                    ' IAttachmentInfo, or a row met twice, where Dictionary.Add throws; those rows
                    ' are simply not deleted.
                    Try
                        'Get the selected row
                        Dim row As Janus.Windows.GridEX.GridEXRow
                        row = GridEX.SelectedItems(i).GetRow()

                        If row Is Nothing Then
                            'new Unsaved row or Filter UI line
                            Continue For
                        End If

                        Dim attachmentInfo As IAttachmentInfo
                        attachmentInfo = CType(row.DataRow, IAttachmentInfo)

                        attachmentsToBeDeleted.Add(row, attachmentInfo)

                        ids.Add(attachmentInfo.Id)
                    Catch ex As Exception
                    End Try
                Next

                ' If no selected row yielded an attachment, nothing is authorized or deleted.
                If ids.Count <= 0 Then
                    Return False
                End If

                ' Runs before any deletion, so an exception here leaves the collection, the grid
                ' and the source unchanged.
                ConnectionManager.AuthorizeDelete(ids, askedMsg)

                ' Each attachment is removed from the wrapper, from the grid and, when mDataSource
                ' is an IList, from that list too.
                For Each pair As KeyValuePair(Of Janus.Windows.GridEX.GridEXRow, IAttachmentInfo) In attachmentsToBeDeleted
                    Me.attachmentsCollection.Delete(pair.Value)
                    pair.Key.Delete()

                    Dim dataBoundList As System.Collections.IList
                    dataBoundList = TryCast(Me.mDataSource, System.Collections.IList)
                    If dataBoundList IsNot Nothing Then
                        dataBoundList.Remove(pair.Value)
                    End If
                Next

                ' Raised once after all removals, not per row.
                Me.OnDataSourceChanged()

                Return True
            End Using

        Else
            Return MyBase.DeleteSelectedObjects(askedMsg)
        End If
    End Function


    Property ItemType() As BusinessLayer.AttachmentType
        Get
            Return attachmentType
        End Get
        Set(ByVal value As BusinessLayer.AttachmentType)
            attachmentType = value
        End Set
    End Property


    Private Sub AssertAttachmentType()

        If Me.attachmentType = WellaBex.BusinessLayer.AttachmentType.None Then
            Throw New NotImplementedException("Attachment type not implemented")
        End If
    End Sub
    ''' <summary>
    ''' noCache is True from the Path column button and False from a link click; the current grid
    ''' row decides which attachment opens.
    ''' </summary>
    Private Sub LaunchAttachment(ByVal noCache As Boolean)
        Dim row As Janus.Windows.GridEX.GridEXRow

        row = Me.GridEX.CurrentRow
        If row Is Nothing Then
            Exit Sub
        End If

        Dim ai As IAttachmentInfo
        ai = TryCast(row.DataRow, IAttachmentInfo)

        If ai Is Nothing Then
            Exit Sub
        End If

        Try
            ' An attachment that is not yet available is opened without asking only if its local
            ' file already exists at the path from GetPathToFile; otherwise the user must confirm,
            ' and the default button is No.
            If Not ai.IsAvailable Then
                Dim exists As Boolean
                Try
                    exists = System.IO.File.Exists(AttachmentsHelper.GetPathToFile(ai.Id, Me.attachmentType, ai.Path))
                Catch ex As Exception
                    exists = False
                End Try

                If exists = False _
                    AndAlso WellaBexApp.Show("The attachment has UPLOADING status. It might not be available at the server yet. Do you want to try to download attachment from the server anyway?", _
                                         MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                    Exit Sub
                End If
            End If

            ' Inside the Try, so a None type is reported through ShowEx instead of reaching the
            ' caller.
            AssertAttachmentType()

            ActionHelper.OpenAttachmentFile(ai.Id, Me.attachmentType, ai.Path, noCache, Me.ParentForm)

        Catch ex As Exception
            GCF.LogService.ShowEx(ex)
        End Try
    End Sub

    Private Sub GridEX_LinkClicked(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX.LinkClicked

        'just open file
        LaunchAttachment(False)
    End Sub

    Private Sub GridEX_ColumnButtonClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX.ColumnButtonClick
        If e.Column.Key = "Path" Then
            LaunchAttachment(True)
        End If
    End Sub

    Private Sub btnAddNewMany_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNewMany.Click
        AssertAttachmentType()

        ' Attachments are added only once EnsureSaved reports success.
        If EnsureSaved() = False Then
            Exit Sub
        End If

        Using fileDialog As System.Windows.Forms.OpenFileDialog = AttachmentDataControl.CreateOpenFileDialog
            fileDialog.Multiselect = True

            If fileDialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                AddFiles(fileDialog.FileNames)
            End If
        End Using
    End Sub


    ''' <summary>
    ''' Skips any file whose name, compared without case, matches an existing attachment or an
    ''' earlier file in the same batch. E.g. with Report.PDF attached, picking C:\a\report.pdf,
    ''' D:\x\n.txt and E:\y\N.TXT adds only D:\x\n.txt.
    ''' </summary>
    Private Sub AddFiles(ByVal filePaths As String())
        Dim attachmentWasAdded As Boolean = False

        Dim attachments As IAttachmentInfo() = ResolveCollection
        Dim existingNames As HashSet(Of String) = New HashSet(Of String)(StringComparer.InvariantCultureIgnoreCase)
        If attachments IsNot Nothing Then
            For Each attachment As IAttachmentInfo In attachments
                If attachment Is Nothing Then
                    Continue For
                End If
                ' Only the file name part of each stored Path is compared, so attachments in
                ' different folders with the same name still collide.
                existingNames.Add(System.IO.Path.GetFileName(attachment.Path))
            Next
        End If

        Dim notAddedFiles As List(Of String) = New List(Of String)
        For Each filePath As String In filePaths
            ' HashSet.Add returns False for a name already present, which marks the file as
            ' skipped and also reserves names within this batch.
            If existingNames.Add(System.IO.Path.GetFileName(filePath)) = False Then
                notAddedFiles.Add(filePath)
                Continue For
            End If
            Dim newItem As IAttachmentInfo
            ' If no item can be created the file is skipped silently, without being listed in the
            ' warning.
            newItem = GetNewItemInner()

            If newItem Is Nothing Then
                Continue For
            End If

            ' The full path is set so AddAttachment uploads the file and shortens Path; Title gets
            ' the bare file name.
            newItem.Path = filePath
            newItem.Title = System.IO.Path.GetFileName(filePath)
            AddAttachment(newItem)
            attachmentWasAdded = True
        Next

        ' The grid is refreshed once for the whole batch, and only if at least one file was added.
        If attachmentWasAdded Then
            'read attachments
            RefreshAttachments()
        End If

        If notAddedFiles.Any() Then
            ' Reports the number of skipped files but lists at most the first 10 paths.
            WellaBexApp.ShowWarning(String.Format("{0:#,##0} file(s) cannot be attached through batch operation because attachment with the same name already exists. You can attach any individual file again with 'Add New' button.", notAddedFiles.Count) & Environment.NewLine & String.Join(Environment.NewLine, notAddedFiles.Take(10)))
        End If
    End Sub

    Private Sub GridEX_LoadingRow(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles GridEX.LoadingRow

    End Sub

    Private Sub GridEX_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles gbBackground.DragOver, btnAddNew.DragOver, btnAddNewMany.DragOver, GridEX.DragOver
        ' Only file drops get the Copy effect; any other data keeps the default effect, so it
        ' cannot be dropped.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            'make it so that I can drop
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub GridEX_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles gbBackground.DragDrop, GridEX.DragDrop, btnAddNew.DragDrop, btnAddNewMany.DragDrop

        'Get the file from data format
        Dim filePaths As String() = TryCast(e.Data.GetData(DataFormats.FileDrop), String())
        ' The user confirms first; the type check and EnsureSaved run only after OK, then the
        ' files follow the same duplicate rules as the multi-file dialog.
        If filePaths IsNot Nothing AndAlso filePaths.Length > 0 Then
            If WellaBexApp.Show(String.Format("Attach {0:#,##0} file(s)?", filePaths.Length), "Confirm attach files", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.OK Then
                AssertAttachmentType()

                If EnsureSaved() = False Then
                    Exit Sub
                End If

                AddFiles(filePaths)
            End If
        End If
    End Sub

End Class
