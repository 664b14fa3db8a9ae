' Shows all activity types in a grid and lets the user add, edit and delete them, saving each
' change to storage at once. Adding and editing share one dialog built by CreateItemForm, and a
' failed save is reported through HandleEx. The constructor snapshots the stored types before any
' change, and Cancel uses that snapshot to undo the session: it restores old values, deletes types
' added since, and recreates types that were removed.
Imports System.Linq
Imports GCF
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer
Imports Csla

Public Class ActivityTypeItemsEditorControl
    Private _oldActivityTypes As ActivityTypes

    Public Overrides Sub RefreshData()
        dgvItems.DataSource = ActivityTypes.GetActivityTypes()
    End Sub

    Public Sub New()
        InitializeComponent()
        ' In design mode the constructor stops here, so the designer never loads the snapshot or
        ' the grid.
        If DesignMode = True Then
            Return
        End If
        ' The snapshot must be taken before any edit, since Cancel compares against it by
        ' ActivityTypeId.
        _oldActivityTypes = ActivityTypes.GetActivityTypes()
        RefreshData()
    End Sub

    Public Overrides Sub Delete(ByVal o As Object)
        Try
            Dim tp As ActivityType = CType(o, ActivityType)
            ' Built-in types are refused with a warning; Exit Try still falls through to the
            ' refresh below.
            If ActivityType.IsKnownType(tp) Then
                WellaBexApp.Show("This activity type is built-in and cannot be removed", WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Try
            End If
            ActivityType.DeleteActivityType(tp.ActivityTypeId)
        Catch ex As Exception
            GCF.LogService.ShowEx(ex, "Cannot delete record", True)
        End Try
        ' Runs whether the delete succeeded, was refused or threw, so the grid always matches
        ' storage.
        RefreshData()
    End Sub

    Public Overrides Sub AddNew()
        Using f As CreateItemForm = CreateItemForm()
            f.Text = "New Type"
            If f.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Try
                    ' The returned object is overwritten with the dialog's name, description and
                    ' enabled flag before saving.
                    Dim newType As ActivityType = ActivityType.EnsureActivityType(Guid.Empty, f.ItemName)

                    newType.Name = f.ItemName
                    newType.Description = f.Description
                    newType.Enabled = f.IsEnabled
                    newType.Save()
                Catch ex As Exception
                    HandleEx(ex, f)
                    ' A failed save skips the refresh; Using still disposes the dialog.
                    Return
                End Try
                RefreshData()
            End If

        End Using
    End Sub

    Private Function CreateItemForm() As CreateItemForm
        Dim f As New CreateItemForm()
        ' Caps input at 32 characters for the name and 1024 for the description.
        f.txtName.MaxLength = 32
        f.txtDescription.MaxLength = 1024
        f.NameValidator.Mode = FieldNameValidatorMode.DropDownValue
        f.NameValidator.Init(ObjectTypeID.ActivityTypeID)
        Return f
    End Function

    Public Overrides Sub Edit(ByVal obj As Object)
        Using f As CreateItemForm = CreateItemForm()
            f.Text = "Edit Type"
            Dim tp As ActivityType = ActivityType.GetActivityType(CType(obj, ActivityType).ActivityTypeId)
            ' A fetched record with an empty id counts as not found, so the grid's own object is
            ' edited instead.
            If Not tp Is Nothing AndAlso tp.ActivityTypeId = Guid.Empty Then
                tp = Nothing
            End If
            If tp Is Nothing Then
                tp = CType(obj, ActivityType)
            End If
            f.NameValidator.ValueId = tp.ActivityTypeId
            f.ItemName = tp.Name
            f.Description = tp.Description
            f.IsEnabled = tp.Enabled

            If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Try
                    tp.Name = f.ItemName

                    tp.Description = f.Description
                    tp.Enabled = f.IsEnabled
                    tp.Save()
                Catch ex As Exception
                    HandleEx(ex, f)
                    Return
                End Try
                RefreshData()
            End If
        End Using
    End Sub

    Private Sub HandleEx(ByVal ex As Exception, ByVal form As CreateItemForm)
        ' Shared by AddNew and Edit, and quotes the name the user entered.
        GCF.LogService.ShowEx(NotifyUserException.Create(ex, _
            "Unable to create new activity type with name '{0}': name can be too long or invalid", form.ItemName))
    End Sub

    Public Overrides Sub Cancel()
        Dim cur As ActivityTypes = ActivityTypes.GetActivityTypes()

        ' First pass: restore types that existed at snapshot time and delete those added since.
        For Each t As ActivityType In cur
            If _oldActivityTypes.Contains(t.ActivityTypeId) Then
                Dim tp As ActivityType = ActivityType.GetActivityType(t.ActivityTypeId)
                Dim oldTp As ActivityType = _oldActivityTypes.GetItem(t.ActivityTypeId)
                tp.Name = oldTp.Name
                tp.Description = oldTp.Description
                ' Order is restored too, although the dialog never edits it.
                tp.Order = oldTp.Order
                tp.Enabled = oldTp.Enabled

                tp.Save()
            Else
                ActivityType.DeleteActivityType(t.ActivityTypeId)
            End If
        Next

        ' Second pass: recreate snapshot types deleted during the session, copying their old
        ' fields.
        For Each oldTp As ActivityType In _oldActivityTypes
            If Not cur.Contains(oldTp.ActivityTypeId) Then
                Dim tp As ActivityType = ActivityType.CreateActivityType(oldTp.Name)
                tp.Name = oldTp.Name
                tp.Description = oldTp.Description
                tp.Order = oldTp.Order
                tp.Enabled = oldTp.Enabled
                tp.Save()
            End If
        Next

    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
    End Sub
End Class
