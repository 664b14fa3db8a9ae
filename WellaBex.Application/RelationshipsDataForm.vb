' Provides the edit form for a single Relationship record around one RelationshipDataControl. When
' the data source changes, the form hands the source object to the control and binds the target
' entity, both relationship-type combos and the note to the current item. ValidateData checks the
' two type combos and the target entity. Where allowed, it fills an empty combo with its first
' item, and it flags each problem through the error provider. Only when every check passes does it
' copy the chosen entity's ID into the Relationship.
Imports System
Imports System.Windows.Forms
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.Services
Imports WellaBex.WinControls.Diagnostics

Public Class RelationshipsDataForm
    Inherits DataForm

#Region "Constructors"

    Public Sub New(ByVal editmode As DataFormMode)

        ' The edit mode goes to the base form before the designer creates the controls.
        MyBase.New(editmode)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.


    End Sub

#End Region

#Region "Implementation of virtual properties and methods"

    ''' <summary>
    ''' This form always asks the base DataForm to close its bottom pane.
    ''' </summary>
    Protected Overrides ReadOnly Property CloseBottomPane() As Boolean?
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The property passes straight through to the control. The mode also affects validation:
    ''' ContactsToAccountsOnly lets an unselected type combo fall back to its first item.
    ''' </summary>
    Public Property RelationshipMode() As RelationshipMode
        Get
            Return Me.RelationshipDataControl1.RelationshipMode
        End Get
        Set(value As RelationshipMode)
            Me.RelationshipDataControl1.RelationshipMode = value
        End Set
    End Property

    Protected Overrides Sub OnDataSourceChangedInner()

        ' The control receives the whole data source as its source object, while its TargetObject
        ' tracks the item's EntityMoniker through a binding.
        Me.RelationshipDataControl1.SourceObject = Me.DataSource
        Me.AddBinding(Me.RelationshipDataControl1, "TargetObject", "EntityMoniker")
        ' The From combo binds to OriginalRelationshipTypeID and the To combo to
        ' RelationshipTypeID.
        ' With no type picked the From combo writes no type (Guid.Empty): Mono's binding writes its Nothing back on
        ' leaving it, which a Guid refuses, holding the focus and the Cancel button.
        Dim fromType As Binding = Me.AddBinding(Me.RelationshipDataControl1.cmbRelTypeFrom, "SelectedValue", "OriginalRelationshipTypeID")
        ' AddBinding can return Nothing, so the null value is set only when a binding was created.
        If fromType IsNot Nothing Then fromType.DataSourceNullValue = Guid.Empty
        Me.AddBinding(Me.RelationshipDataControl1.cmbRelTypeTo, "SelectedValue", "RelationshipTypeID")
        Me.AddBinding(Me.RelationshipDataControl1.txtNote, "Text", "Note")

    End Sub

    ''' <summary>
    ''' Every check runs and only lowers result, so all failing fields are flagged together instead
    ''' of stopping at the first.
    ''' </summary>
    Public Overrides Function ValidateData() As Boolean
        Try
            ' Without the control there is nothing to check, so the data is reported as invalid.
            If Me.RelationshipDataControl1 Is Nothing Then
                Return False
            End If

            Me.errorProvider.Clear()

            Dim result As Boolean = True
            Dim entityMoniker As NamedMoniker
            ' For example, with one item and SelectedIndex -1, index 0 is selected and result
            ' stays True. With three items outside ContactsToAccountsOnly, the user gets "Choose
            ' value".
            If (Me.RelationshipDataControl1.cmbRelTypeFrom.Items.Count = 0) Then
                Me.errorProvider.SetError(Me.RelationshipDataControl1.cmbRelTypeFrom, "No relationship types defined")
                result = False
            ElseIf Me.RelationshipDataControl1.cmbRelTypeFrom.SelectedIndex < 0 Then
                If Me.RelationshipDataControl1.cmbRelTypeFrom.Items.Count = 1 OrElse _
                    Me.RelationshipDataControl1.RelationshipMode = RelationshipMode.ContactsToAccountsOnly Then
                    ' If selecting index 0 throws, the exception is ignored; the later
                    ' SelectedItem check still catches a combo left without a type.
                    Try
                        Me.RelationshipDataControl1.cmbRelTypeFrom.SelectedIndex = 0
                    Catch
                    End Try
                Else
                    Me.errorProvider.SetError(Me.RelationshipDataControl1.cmbRelTypeFrom, "Choose value")
                    result = False
                End If
            End If

            ' The To combo follows the same rules as the From combo.
            If Me.RelationshipDataControl1.cmbRelTypeTo.Items.Count = 0 Then
                Me.errorProvider.SetError(Me.RelationshipDataControl1.cmbRelTypeTo, "No relationship types defined")
                result = False
            ElseIf Me.RelationshipDataControl1.cmbRelTypeTo.SelectedIndex < 0 Then
                If Me.RelationshipDataControl1.cmbRelTypeTo.Items.Count = 1 OrElse _
                    Me.RelationshipDataControl1.RelationshipMode = RelationshipMode.ContactsToAccountsOnly Then
                    Try
                        Me.RelationshipDataControl1.cmbRelTypeTo.SelectedIndex = 0
                    Catch
                    End Try
                Else
                    Me.errorProvider.SetError(Me.RelationshipDataControl1.cmbRelTypeTo, "Choose value")
                    result = False
                End If
            End If

            entityMoniker = Me.RelationshipDataControl1.TargetObject
            ' An ID of Guid.Empty means no entity was chosen, so the error is shown on the entity
            ' input control.
            If (entityMoniker.ID = Guid.Empty) Then
                Me.errorProvider.SetError(Me.RelationshipDataControl1.EntityInputControl, "Enter value")
                result = False
            End If

            If result Then


                'Update the object
                Dim theRel As Relationship = CType(Me.CurrentItem, Relationship)
                ' The selected items must expose IHasId. Only the entity ID is written here; the
                ' type IDs and the note reach the item through the bindings.
                If Not theRel Is Nothing Then
                    Dim toRelType As IHasId = TryCast(Me.RelationshipDataControl1.cmbRelTypeTo.SelectedItem, IHasId)
                    Dim fromRelType As IHasId = TryCast(Me.RelationshipDataControl1.cmbRelTypeFrom.SelectedItem, IHasId)
                    If (toRelType Is Nothing) Then
                        result = False
                        Me.errorProvider.SetError(Me.RelationshipDataControl1.cmbRelTypeTo, "Select value")
                    ElseIf fromRelType Is Nothing Then
                        result = False
                        Me.errorProvider.SetError(Me.RelationshipDataControl1.cmbRelTypeFrom, "Select value")
                    Else
                        theRel.EntityObjectID = entityMoniker.ID
                    End If
                End If
            End If

            Return result
        Catch ex As Exception
            ' Any exception is shown through the log service and counts as failed validation.
            GCF.LogService.ShowEx(ex)
            Return False
        End Try
    End Function


#End Region

#Region "Forms Designer events handlers"
    Protected Overrides Sub UpdateEditable(ByVal isEditable As Boolean)
        ' Enabling or disabling the whole control switches its combos and text box together.
        Me.RelationshipDataControl1.Enabled = isEditable
    End Sub
#End Region

#Region "Relationship manipulation methods"
    Private Sub RelationshipDataControl1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RelationshipDataControl1.Load

    End Sub
#End Region

End Class
