' Shows a sorted drop-down list of the DecisionTeamMembers of the assigned Opportunity. Nothing
' loads until the Opportunity property is set, and each assignment reloads the list. Selection
' works by Guid through SelectedTeamMemberId, whose setter keeps the requested id in _objId, scans
' the items for a matching member and raises SelectedTeamMemberIdChanged.
Imports WellaBex.BusinessLayer

Public Class DecisionTeamMembersComboBox

  Public Sub New()
    Me.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
    Me.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
    Sorted = True

    InitializeComponent()

    ' At construction _opportunity is still Nothing, so this call adds no items.
    FillObjects()
  End Sub

  Public Overloads ReadOnly Property DesignMode() As Boolean
    Get
      If (UIUtils.IsDevStudio) Then
        Return True
      End If
      Return False
    End Get
  End Property

  Private Sub FillObjects()
    If Not Me.DesignMode AndAlso Not _opportunity Is Nothing Then
      Me.Items.Clear()
      For Each teamMember As DecisionTeamMember In _opportunity.DecisionTeamMembers
        Me.Items.Add(teamMember)
      Next

      Dim id As Guid = _objId
      ' The setter compares with _objId, not with the current selection, so _objId is cleared
      ' first; otherwise setting the same id again after Clear would return early and leave
      ' nothing selected. An empty id still returns early.
      _objId = Guid.Empty
      SelectedTeamMemberId = id
    End If
  End Sub

  Private _objId As Guid = Guid.Empty

  Public Event SelectedTeamMemberIdChanged As EventHandler

  Private Sub OnSelectedTeamMemberIdChanged()
    RaiseEvent SelectedTeamMemberIdChanged(Me, EventArgs.Empty)
  End Sub

  Public Property SelectedTeamMemberId() As Object
    Get
      If Not Me.SelectedItem Is Nothing Then
        Return CType(Me.SelectedItem.DataRow, DecisionTeamMember).DecisionTeamMemberId
      Else
        Return Guid.Empty
      End If
    End Get
    Set(ByVal Value As Object)
      ' A value equal to the last requested id is ignored, even if the item list has changed since
      ' then.
      If _objId.Equals(Value) Then Return
      If TypeOf (Value) IsNot Guid Then
        _objId = Guid.Empty
      Else
        _objId = CType(Value, Guid)
      End If
      Dim index As Integer = 0
      Me.SelectedItem = Nothing
      For Each combItem As Janus.Windows.EditControls.UIComboBoxItem In Me.Items
        If CType(combItem.DataRow, DecisionTeamMember).DecisionTeamMemberId = _objId Then
          Me.SelectedIndex = index
          Exit For
        End If
        index = index + 1
      Next
      OnSelectedTeamMemberIdChanged()
    End Set
  End Property

  Private Sub TeamMembersComboBox_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectedValueChanged
    If Not Me.SelectedValue Is Nothing Then
      OnSelectedTeamMemberIdChanged()
    End If
  End Sub

  Private _opportunity As Opportunity
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
  System.ComponentModel.Browsable(False)> _
  Public Property Opportunity() As Opportunity
    Get
      Return _opportunity
    End Get
    Set(ByVal value As Opportunity)
      ' Reloads on every assignment, including a second assignment of the same Opportunity.
      _opportunity = value
      FillObjects()
    End Set
  End Property
End Class
