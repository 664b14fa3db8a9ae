' A drop-down list of the enabled action plan types, sorted, that selects and reports the chosen
' type by id. The list is filled once in the constructor. The id set through
' SelectedActionPlanTypeId is kept in _objId, so a refill reselects it. Setting a new id, or a
' selection change with a non-null value, raises SelectedActionPlanTypeIdChanged.
Imports System.ComponentModel
Imports WellaBex.BusinessLayer
Imports Janus.Windows.EditControls

Public Class ActionPlanTypesComboBox
	Inherits UIComboBox

	Public Sub New()
		ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
		VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
		Sorted=True
		InitializeComponent()
		FillObjects()
	End Sub
	''' <summary>
	''' Reports design mode from UIUtils.IsDevStudio, so filling is skipped inside the designer.
	''' </summary>
	Public Overloads ReadOnly Property DesignMode() As Boolean
		Get
			If UIUtils.IsDevStudio Then
				Return True
            Else
                Return False
            End If
		End Get
	End Property

	Dim _objId As Guid = Guid.Empty

	Private Sub FillObjects()
		If Not DesignMode Then
			Items.Clear()
			Dim types As WellaBex.BusinessLayer.ActionPlanTypes
			types = WellaBex.BusinessLayer.ActionPlanTypes.GetActionPlanTypes()
			Dim t As WellaBex.BusinessLayer.ActionPlanType
			For Each t In types
				If t.Enabled Then
					Items.Add(t)
				End If
			Next
			' Reapplies the last id set, so the selection survives the list being cleared.
			SelectedActionPlanTypeId = _objId
		End If
	End Sub
	Public Event SelectedActionPlanTypeIdChanged As EventHandler
	Private Sub OnSelectedActionPlanTypeIdChanged()
		RaiseEvent SelectedActionPlanTypeIdChanged(Me, EventArgs.Empty)
	End Sub

	<Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), DefaultValue(GetType(Guid), "{00000000-0000-0000-0000-000000000000}")> _
	Public Property SelectedActionPlanTypeId() As Object
		Get
			If SelectedItem IsNot Nothing Then
				Return (CType(SelectedItem.DataRow, ActionPlanType).ActionPlanTypeId)
			Else
				Return Guid.Empty
			End If
		End Get
		Set(ByVal Value As Object)

			' An empty selection reads as Guid.Empty, so setting Guid.Empty while nothing is
			' selected returns without raising the event.
			If SelectedActionPlanTypeId.Equals(Value) Then
				Return
			End If
			' Any non-Guid value, including Nothing, is treated as Guid.Empty.
			If Not (TypeOf Value Is Guid) Then
				_objId = Guid.Empty
			Else
				_objId = CType(Value, Guid)
			End If
			Dim n As Integer = 0
			SelectedItem = Nothing
			Dim item As Janus.Windows.EditControls.UIComboBoxItem
			For Each item In Items
				If CType(item.DataRow, ActionPlanType).ActionPlanTypeId = _objId Then
					SelectedIndex = n
					Exit For
				End If
				n += 1
			Next
			' Raised even when no item matches, which leaves nothing selected.
			OnSelectedActionPlanTypeIdChanged()
		End Set
	End Property

	Public ReadOnly Property SelectedObject() As ActionPlanType
		Get
			If SelectedItem IsNot Nothing Then
				Return CType(SelectedItem.DataRow, ActionPlanType)
			Else
				Return Nothing
			End If
		End Get
	End Property

	Private Sub ActionPlanTypesComboBox_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectedValueChanged
		If SelectedValue IsNot Nothing Then
			OnSelectedActionPlanTypeIdChanged()
		End If
	End Sub
End Class
