' Shows a drop-down list of every decision role from DecisionRoles.GetDecisionRoles, loaded once
' in the constructor when not in the designer. Selection works by Guid. The SelectedDecisionRoleId
' setter stores the id in _objId, clears the selection, scans the items for a role with that id
' and raises SelectedDecisionRoleIdChanged. SelectedId and SelectedObject read back the selected
' role's id or the role itself.
Imports WellaBex.BusinessLayer

Public Class DecisionRolesComboBox

  Public Sub New()
    Me.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
    Me.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
    ' The list is unsorted, so roles keep the order in which the business layer returns them.
    sorted = False
    InitializeComponent()

    FillObjects()
  End Sub

  Public Overloads ReadOnly Property DesignMode() As Boolean
    Get
      ' Hides the base DesignMode, so loading is skipped whenever UIUtils.IsDevStudio reports the
      ' designer.
      If (UIUtils.IsDevStudio) Then
        Return True
      End If
      Return False
    End Get
  End Property

  Private Sub FillObjects()
    If Not Me.DesignMode Then
      Me.Items.Clear()
      Dim decisionRoles As DecisionRoles = BusinessLayer.DecisionRoles.GetDecisionRoles

      For Each decisionRole As DecisionRole In decisionRoles
        Me.Items.Add(decisionRole)
      Next

      ' Applies the stored id again after loading; with the default empty id and nothing selected,
      ' the setter returns early.
      SelectedDecisionRoleId = _objId
    End If
  End Sub

  Private _objId As Guid = Guid.Empty

  Public Event SelectedDecisionRoleIdChanged As EventHandler

  Private Sub OnSelectedDecisionRoleIdChanged()
    RaiseEvent SelectedDecisionRoleIdChanged(Me, EventArgs.Empty)
  End Sub

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Shadows Property SelectedId() As Guid
    Get
      If Not Me.SelectedItem Is Nothing Then
        Return CType(Me.SelectedItem.DataRow, DecisionRole).DecisionRoleId
      Else
        Return Guid.Empty
      End If
    End Get
    Set(ByVal Value As Guid)
      SelectedDecisionRoleId = Value
    End Set
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public Property SelectedDecisionRoleId() As Object
    Get
      Return SelectedId
    End Get
    Set(ByVal Value As Object)
      ' Setting the selected Guid again returns early, leaving the selection unchanged and raising
      ' no event.
      If SelectedId.Equals(Value) Then Return
      ' Any value that is not a Guid, including Nothing, becomes Guid.Empty, so the scan usually
      ' matches no role and the selection stays cleared.
      If TypeOf (Value) IsNot Guid Then
        _objId = Guid.Empty
      Else
        _objId = CType(Value, Guid)
      End If
      Dim index As Integer = 0
      Me.SelectedItem = Nothing
      For Each combItem As Janus.Windows.EditControls.UIComboBoxItem In Me.Items
        If CType(combItem.DataRow, DecisionRole).DecisionRoleId = _objId Then
          Me.SelectedIndex = index
          Exit For
        End If
        index = index + 1
      Next
      ' This is raised whether or not a role matched; changing SelectedIndex may also raise it
      ' through the SelectedValueChanged handler.
      OnSelectedDecisionRoleIdChanged()
    End Set
  End Property

  Public ReadOnly Property SelectedObject() As Object
    Get
      If Not Me.SelectedItem Is Nothing Then
        Return Me.SelectedItem.DataRow
      Else
        Return Nothing
      End If
    End Get
  End Property

  Private Sub DecisionRolesComboBox_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectedValueChanged
    If Not Me.SelectedValue Is Nothing Then
      OnSelectedDecisionRoleIdChanged()
    End If
  End Sub

End Class
