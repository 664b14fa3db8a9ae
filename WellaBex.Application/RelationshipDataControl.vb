' A Windows Forms user control for entering a relationship between a source object and a target
' that is an account, a contact or an opportunity. Assigning SourceObject shows its name from
' GlobalCache and narrows the From relationship types to the source's object type. On the target
' side, SetTargetObjectType and the cmbEntityType change handler work as a pair: the method first
' moves the kind combo and returns, and the handler calls it back to rebuild the To list and
' decide which input sits in txtEntityName's place. The flags inChangeEntityTypes and
' isInUpdateText keep these handlers from re-entering each other. TargetObject reads whichever
' input is shown back as a NamedMoniker, and each input change pushes the control's first data
' binding.
Imports System.Linq
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.BusinessObjects
Imports GCF

Public Class RelationshipDataControl

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        ' The list is cleared first so it holds exactly four entries; indexes 0 to 3 stand for
        ' (select), Account, Contact and Opportunity, and SetTargetObjectType and
        ' cmbEntityType_SelectedIndexChanged both depend on these positions.
        Me.cmbEntityType.Items.Clear()
        Me.cmbEntityType.Items.Add("(select)")
        Me.cmbEntityType.Items.Add("Account")
        Me.cmbEntityType.Items.Add("Contact")
        Me.cmbEntityType.Items.Add("Opportunity")

    End Sub
    Private _relationshipMode As RelationshipMode

    Public Property RelationshipMode() As RelationshipMode
        Get
            Return _relationshipMode
        End Get
        Set(value As RelationshipMode)
            _relationshipMode = value
            ' The enum's numeric value is used directly as the combo index, so it must be 0 to 3
            ' or the assignment throws; a changed index runs cmbEntityType_SelectedIndexChanged
            ' before the enabling and hiding below.
            Me.cmbEntityType.SelectedIndex = value
            Select Case value
                Case RelationshipMode.All
                    Me.cmbEntityType.Enabled = True
                ' In this mode the kind can't be changed and the relationship and header panels
                ' are hidden, leaving only the entity input.
                Case RelationshipMode.ContactsToAccountsOnly
                    Me.cmbEntityType.Enabled = False
                    Me.AccountsComboBox1.Focus()
                    Me.pnlRelationship.Visible = False
                    Me.pnlHeader.Visible = False
            End Select
        End Set
    End Property

    Private Sub MainDataControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub


    Private _sourceObj As WellaBex.BusinessLayer.ISubObject

    <System.ComponentModel.Browsable(False)> <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property SourceObject() As WellaBex.BusinessLayer.ISubObject
        Get
            Return _sourceObj
        End Get
        Set(ByVal value As WellaBex.BusinessLayer.ISubObject)
            _sourceObj = value
            ' Nothing clears the stored object but leaves the shown name and the From list as they
            ' were.
            If value Is Nothing Then
                Exit Property
            End If

            Dim name As String

            'reading owner's name from cache
            name = GlobalCache.Instance.GetEntityName(value)
            Me.txtSourceName.Text = name
            Me.lblEntity1.Text = name
            ' Goes through the property so that the From list is filtered again for the new type.
            SourceObjectTypeID = value.SourceObjectTypeID
        End Set
    End Property

    Private _sourceObjectTypeID As WellaBex.CommonData.ObjectTypeID

    <System.ComponentModel.Browsable(False)> <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property SourceObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return _sourceObjectTypeID
        End Get
        Set(ByVal value As WellaBex.CommonData.ObjectTypeID)
            _sourceObjectTypeID = value
            ' Only relationship types whose source type equals the given type are listed; a
            ' selection the rebinding keeps stays, otherwise the first item is picked, and an
            ' empty list leaves nothing selected.
            Me.cmbRelTypeFrom.DataSource = (From x In GlobalCache.Instance.GetRelationshipTypes _
                                            Where x.SourceObjectTypeID = value).ToArray()
            If Me.cmbRelTypeFrom.SelectedIndex < 0 AndAlso Me.cmbRelTypeFrom.Items.Count > 0 Then
                Me.cmbRelTypeFrom.SelectedIndex = 0
            End If

        End Set
    End Property

    <System.ComponentModel.Browsable(False)> <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property SourceRelTypeID() As System.Guid
        Get
            ' A null SelectedValue converts to Guid.Empty here.
            Return CType(Me.cmbRelTypeFrom.SelectedValue, Guid)
        End Get
        Set(ByVal value As System.Guid)
            Me.cmbRelTypeFrom.SelectedValue = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property TargetRelTypeID() As System.Guid
        Get
            Return CType(Me.cmbRelTypeTo.SelectedValue, Guid)
        End Get
        Set(ByVal value As System.Guid)
            Me.cmbRelTypeTo.SelectedValue = value
        End Set
    End Property

    Private _targetObjectTypeID As WellaBex.CommonData.ObjectTypeID

    <System.ComponentModel.Browsable(False)> <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property TargetObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return _targetObjectTypeID
        End Get
        Set(ByVal value As WellaBex.CommonData.ObjectTypeID)
            ' Same type, while the combo still shows a kind, is a no-op, so the To list and its
            ' selection are not rebuilt.
            If _targetObjectTypeID = value AndAlso Me.cmbEntityType.SelectedIndex <> 0 Then
                Exit Property
            End If
            ' The stored type isn't cleared when (select) is chosen, so while the combo shows
            ' index 0 the stored value may be stale and the call must go through.
            Me.SetTargetObjectType(value, False)
        End Set
    End Property
    ''' <summary>
    ''' True while cmbEntityType_SelectedIndexChanged is rebuilding the To list, so
    ''' cmbRelTypeTo_SelectedValueChanged ignores the passing selections.
    ''' </summary>
    Dim inChangeEntityTypes As Boolean
    ''' <summary>
    ''' Works in two passes when the kind combo is out of step: it only moves the combo and returns,
    ''' and the change handler then calls back with fromUI False to do the real work.
    ''' </summary>
    Private Sub SetTargetObjectType(ByVal value As WellaBex.CommonData.ObjectTypeID, ByVal fromUI As Boolean)
        Dim control As JanusComboBox = Nothing
        Try
            Select Case value
                Case CommonData.ObjectTypeID.AccountID
                    ' Example: AccountID while the combo shows (select) sets index 1 and returns;
                    ' the handler calls back with AccountID, the index now matches, and the
                    ' accounts combo becomes the input.
                    If Me.cmbEntityType.SelectedIndex <> 1 Then
                        Me.cmbEntityType.SelectedIndex = 1
                        Exit Sub
                    End If
                    control = AccountsComboBox1
                Case CommonData.ObjectTypeID.ContactID
                    If Me.cmbEntityType.SelectedIndex <> 2 Then
                        Me.cmbEntityType.SelectedIndex = 2
                        Exit Sub
                    End If
                    control = ContactsComboBox1
                Case CommonData.ObjectTypeID.OpportunityID
                    If Me.cmbEntityType.SelectedIndex <> 3 Then
                        Me.cmbEntityType.SelectedIndex = 3
                        Exit Sub
                    End If
                ' Nothing or any unknown type falls here and maps to (select).
                Case Else
                    If Me.cmbEntityType.SelectedIndex <> 0 Then
                        Me.cmbEntityType.SelectedIndex = 0
                        Exit Sub
                    End If

            End Select
        Catch ex As Exception
            ' A failure while moving the combo is logged and nothing else changes.
            GCF.LogService.Log(ex, "")
            Exit Sub
        End Try


        ' Guid.Empty, as passed for (select), is not stored, so the last real target type remains.
        If value <> Guid.Empty Then
            _targetObjectTypeID = value
        End If

        ' With fromUI True the To list is not rebuilt, keeping the relationship type that was just
        ' picked in it.
        If fromUI = False Then
            ' Rebinding DataSource moves the selection, so the old value is kept to restore it if
            ' the new list also contains it.
            Dim previousTargetRelTypeID As Guid = CType(Me.cmbRelTypeTo.SelectedValue, Guid)
            Me.cmbRelTypeTo.DataSource = (From x In GlobalCache.Instance.GetRelationshipTypes _
                                            Where x.SourceObjectTypeID = value).ToArray()
            If CType(Me.cmbRelTypeTo.SelectedValue, Guid) <> previousTargetRelTypeID Then
                If previousTargetRelTypeID <> Guid.Empty Then
                    Me.cmbRelTypeTo.SelectedValue = previousTargetRelTypeID

                    ' When the old type isn't in the new list nothing is selected, and the value
                    ' is then set to Guid.Empty.
                    If Me.cmbRelTypeTo.SelectedIndex < 0 AndAlso previousTargetRelTypeID <> Guid.Empty Then
                        Me.cmbRelTypeTo.SelectedValue = Guid.Empty
                    End If
                End If
            End If
        End If

        ' Example: for Contact the accounts combo is hidden here and the contacts combo is shown
        ' below.
        If control IsNot Me.AccountsComboBox1 Then

            Me.AccountsComboBox1.Visible = False
        End If
        If control IsNot Me.ContactsComboBox1 Then

            Me.ContactsComboBox1.Visible = False
        End If
        If control Is Nothing Then
            Me.txtEntityName.Visible = True
            ' The text box takes typing only for opportunities; at (select) it is shown but
            ' disabled.
            If Me.cmbEntityType.SelectedIndex = 3 Then
                Me.txtEntityName.Enabled = True
            Else
                Me.txtEntityName.Enabled = False
            End If
        Else
            Me.txtEntityName.Visible = False
            ' The chosen combo takes the text box's position, size and anchoring, so only one
            ' input occupies that slot.
            control.Location = Me.txtEntityName.Location
            control.Size = Me.txtEntityName.Size
            control.Anchor = Me.txtEntityName.Anchor
            control.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' The accounts combo is checked first; the text box is returned when neither combo is visible.
    ''' </summary>
    Public ReadOnly Property EntityInputControl() As Control
        Get
            If Me.AccountsComboBox1.Visible = True Then
                Return Me.AccountsComboBox1
            End If
            If Me.ContactsComboBox1.Visible = True Then
                Return Me.ContactsComboBox1
            End If
            Return Me.txtEntityName

        End Get
    End Property
    <System.ComponentModel.Browsable(False)> <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property TargetObject() As WellaBex.BusinessLayer.NamedMoniker
        Get

            ' With no account picked, the typed text is returned with an empty ID.
            If Me.AccountsComboBox1.Visible = True Then
                If Me.AccountsComboBox1.SelectedId <> Guid.Empty Then
                    Return New NamedMoniker(Me.AccountsComboBox1.SelectedItem.ToString(), Me.AccountsComboBox1.SelectedId, _
                                     WellaBex.CommonData.ObjectTypeID.AccountID)
                Else
                    Return New NamedMoniker(Me.AccountsComboBox1.Text, Guid.Empty, _
                                     WellaBex.CommonData.ObjectTypeID.AccountID)
                End If
            End If
            If Me.ContactsComboBox1.Visible = True Then
                If Me.ContactsComboBox1.SelectedId <> Guid.Empty Then
                    Return New NamedMoniker(Me.ContactsComboBox1.SelectedItem.ToString(), Me.ContactsComboBox1.SelectedId, _
                                     WellaBex.CommonData.ObjectTypeID.ContactID)

                Else
                    Return New NamedMoniker(Me.ContactsComboBox1.Text, Guid.Empty, _
                                     WellaBex.CommonData.ObjectTypeID.ContactID)
                End If

            End If
            ' Example: typed text that matches an opportunity title gives that opportunity's title
            ' and ID; text with no match falls through.
            If Not String.IsNullOrEmpty(Me.txtEntityName.Text) Then
                Dim opportunity As WellaBex.BusinessLayer.Opportunity
                opportunity = BusinessLayer.Opportunity.GetOpportunity(Nothing, Guid.Empty, Me.txtEntityName.Text, _
                                                                       Nothing)
                If opportunity IsNot Nothing Then
                    Return New NamedMoniker(opportunity.Title, _
                                            opportunity.OpportunityId, CommonData.ObjectTypeID.OpportunityID)
                End If

            End If
            ' This fallback always carries the Opportunity type, even when the kind combo shows
            ' (select) and the text is empty.
            Return New NamedMoniker(Me.txtEntityName.Text, Guid.Empty, CommonData.ObjectTypeID.OpportunityID)
        End Get
        Set(ByVal value As WellaBex.BusinessLayer.NamedMoniker)

            ' An empty TypeID keeps the current kind, and the name and ID are applied to whichever
            ' input that kind uses.
            If value.TypeID <> Guid.Empty Then
                Me.TargetObjectTypeID = value.TypeID
            End If
            ' The text box receives the name for every kind, so it also holds it while a combo is
            ' shown in its place.
            Me.txtEntityName.Text = value.Name
            If Me.cmbEntityType.SelectedIndex = 1 Then
                Me.AccountsComboBox1.SelectedId = value.ID
            ElseIf Me.cmbEntityType.SelectedIndex = 2 Then
                Me.ContactsComboBox1.SelectedId = value.ID
            Else
                Me.txtEntityName.Text = value.Name
            End If
        End Set
    End Property


    ''' <summary>
    ''' Turns the chosen index into a target type, then makes sure the To list has a selection and
    ''' pushes it to its binding.
    ''' </summary>
    Private Sub cmbEntityType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbEntityType.SelectedIndexChanged
        Try
            inChangeEntityTypes = True
            Select Case Me.cmbEntityType.SelectedIndex
                Case 0
                    Me.SetTargetObjectType(Nothing, False)
                Case 1
                    Me.SetTargetObjectType(CommonData.ObjectTypeID.AccountID, False)
                Case 2
                    Me.SetTargetObjectType(CommonData.ObjectTypeID.ContactID, False)
                Case 3
                    Me.SetTargetObjectType(CommonData.ObjectTypeID.OpportunityID, False)
            End Select
            ' The To combo and the entity input are enabled together only when the To list has
            ' entries; an empty list disables both.
            If (Me.cmbRelTypeTo.SelectedIndex < 0 OrElse Me.cmbRelTypeTo.Enabled = False) Then
                If Me.cmbRelTypeTo.Items.Count > 0 Then
                    Me.cmbRelTypeTo.SelectedIndex = 0
                    Me.cmbRelTypeTo.Enabled = True
                    Me.EntityInputControl.Enabled = True
                Else
                    Me.cmbRelTypeTo.Enabled = False
                    Me.EntityInputControl.Enabled = False
                End If

            End If
        Finally
            inChangeEntityTypes = False
        End Try

        ' The label shows the chosen item's text, including "(select)"; index -1 leaves it
        ' unchanged.
        If cmbEntityType.SelectedIndex >= 0 Then
            Me.lblRelate.Text = Me.cmbEntityType.SelectedItem.ToString()
        End If
        Try
            ' The To selection is written to its first binding; any error from the write is
            ' ignored.
            If Me.cmbRelTypeTo.DataBindings.Count > 0 Then

                Me.cmbRelTypeTo.DataBindings(0).WriteValue()
            End If
        Catch
        End Try

    End Sub

    Private Sub AccountsComboBox1_SelectedIdChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AccountsComboBox1.SelectedIdChanged
        Me.UpdateEntityText()
    End Sub

    ''' <summary>
    ''' Guards UpdateEntityText against being entered again while it writes the binding.
    ''' </summary>
    Dim isInUpdateText As Boolean
    Private Sub UpdateEntityText()
        If isInUpdateText = True Then Exit Sub
        Try
            isInUpdateText = True
            Me.lblEntity2.Text = Me.EntityInputControl.Text
            ' Writes the control's own first binding; if the control has none, the index throws
            ' and the exception is swallowed.
            Me.DataBindings(0).WriteValue()
        Catch ex As Exception
        Finally
            isInUpdateText = False
        End Try
    End Sub

    Private Sub cmbRelTypeTo_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRelTypeTo.SelectedValueChanged
        Try
            ' Selections made while the kind combo is rebuilding this list are ignored.
            If Me.inChangeEntityTypes = False Then
                Dim relType As RelationshipType
                ' A selected item that isn't a RelationshipType throws here and is passed to
                ' LogService.ShowEx.
                relType = CType(Me.cmbRelTypeTo.SelectedItem, RelationshipType)
                If relType Is Nothing Then
                    ' With items but no selection, the first item is chosen and written to the
                    ' binding.
                    If Me.cmbRelTypeTo.Items.Count > 0 Then
                        Me.cmbRelTypeTo.SelectedIndex = 0
                        If Me.cmbRelTypeTo.DataBindings.Count > 0 Then
                            Me.cmbRelTypeTo.DataBindings(0).WriteValue()
                        End If

                    End If
                ElseIf relType IsNot Nothing Then
                    If Me.TargetObjectTypeID <> relType.SourceObjectTypeID Then
                        ' fromUI True keeps this list intact; if the kind combo is out of step it
                        ' moves, and its handler then rebuilds the list.
                        Me.SetTargetObjectType(relType.SourceObjectTypeID, True)
                    End If

                End If

            End If
        Catch ex As Exception
            LogService.ShowEx(ex, "")

        End Try

    End Sub

    Private Sub ContactsComboBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContactsComboBox1.Click

    End Sub

    Private Sub ContactsComboBox1_SelectedIdChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContactsComboBox1.SelectedIdChanged
        Me.UpdateEntityText()
    End Sub

    ''' <summary>
    ''' Typed opportunity text reaches the label and binding only once the text box validates, while
    ''' the combos update on each ID change.
    ''' </summary>
    Private Sub txtEntityName_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEntityName.Validated
        Me.UpdateEntityText()

    End Sub
End Class
