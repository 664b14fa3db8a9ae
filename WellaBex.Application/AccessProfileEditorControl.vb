' Lets the user list, add, edit and delete access profiles. CreateForm builds the dialog that Edit
' and AddNew use, and the object is saved only when that dialog returns OK. Profiles whose IDs are
' in the static BuiltInObjects dictionary open with False as the form's second Init argument, and
' Delete ignores them. A combo box shows and writes the shared RequireExplicitSharedPermissionMode
' setting. The loaded flag stops the change handler from writing that setting until OnLoad has
' finished adjusting the combo.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class AccessProfileEditorControl
    ''' <summary>
    ''' Built once for the whole class, keyed by default profile Id; ToDictionary throws if two
    ''' defaults share an Id.
    ''' </summary>
    Private Shared BuiltInObjects As Dictionary(Of Guid, String) = ObjectPermissions.GetDefaultProfileIds().ToDictionary(Of Guid, String)( _
        Function(iv) iv.Id, _
        Function(iw) iw.Name)

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ObjectTypeID = ObjectTypeID.AccessProfileID
        ObjectTypeCaption = "Access Profiles"
        AllowSort = False
    End Sub

    Private loaded As Boolean
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        If Not DesignMode Then
            ' The stored mode is selected before pruning, so the selected item survives: it is
            ' always either 0 or the mode kept below.
            Dim mode As Integer = UserFieldsHelper.RequireExplicitSharedPermissionMode
            cmbExplicitPermissionMode.SelectedValue = mode
            ' A stored mode of 0 keeps option 1 as the alternative, so the combo always offers
            ' exactly 0 and one non-zero mode; for example 0 keeps {0,1} and 2 keeps {0,2}.
            If mode = 0 Then
                mode = 1
            End If
            ' Iterates backwards so RemoveAt does not shift items that have not been visited yet.
            For i = cmbExplicitPermissionMode.Items.Count - 1 To 0 Step -1
                Dim iItem As Integer = CInt(cmbExplicitPermissionMode.Items(i).Value)
                If iItem <> 0 AndAlso iItem <> mode Then
                    cmbExplicitPermissionMode.Items.RemoveAt(i)
                End If
            Next
        End If
        ' Set last so that the SelectedValue assignment and item removals above are not written
        ' back by the change handler.
        loaded = True
    End Sub

    Private Function CreateForm() As AccessProfileForm
        Dim frm = New AccessProfileForm()

        ' Build an array of used names for the name validator
        frm.NameValidator.Mode = FieldNameValidatorMode.Custom
        ' The validator gets the name and ID of every object in the current data source, including
        ' the one being edited.
        frm.NameValidator.CustomNames = (From x As NamedObject In CurrentDataSource _
                                         Select New NameWithId(x.Name, x.ID)).ToArray()
        frm.NameValidator.Init(ObjectTypeID.AccessProfileID)
        Return frm
    End Function

    Public Overrides Sub Edit(obj As Object)
        Dim nobj = DirectCast(obj, NamedObject)

        Using frm = CreateForm()
            frm.Init(nobj, Not IsBuiltIn(nobj))

            If frm.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                nobj.SaveObject()
            End If
        End Using
    End Sub

    Protected Overrides Function GetNamedObjects() As NamedObjects
        Return NamedObjects.GetNamedObjects(ObjectTypeID.AccessProfileID, False)
    End Function

    Public Overrides Sub AddNew()
        Dim tmpNObj = GetNamedObjects.CreateNew()
        Using frm = CreateForm()
            frm.Init(tmpNObj, Not IsBuiltIn(tmpNObj))
            If frm.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                tmpNObj.SaveObject()
                ' Only AddNew refreshes, so the new profile appears in the list; Edit saves in
                ' place.
                RefreshData()
            End If
        End Using
    End Sub

    Private Function IsBuiltIn(obj As NamedObject) As Boolean
        Return BuiltInObjects.ContainsKey(obj.ID)
    End Function

    Public Overrides Sub Delete(obj As Object)
        ' Prevent deletion of built-in access profiles
        If Not IsBuiltIn(DirectCast(obj, NamedObject)) Then
            MyBase.Delete(obj)
        End If
    End Sub

    Private Sub cmbExplicitPermissionMode_SelectedValueChanged(sender As System.Object, e As System.EventArgs) Handles cmbExplicitPermissionMode.SelectedValueChanged
        If loaded Then
            UserFieldsHelper.RequireExplicitSharedPermissionMode = CType(cmbExplicitPermissionMode.SelectedValue, RequireExplicitSharedPermissionMode)
        End If
    End Sub
End Class
