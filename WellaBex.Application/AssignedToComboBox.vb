' A drop-down list of users, sorted, selected and reported by user id. It fills when the control
' is created, and again on Rebind. The list holds an optional blank entry, then the users added
' through AddUser, then the owned or full cached user list. Cached users are skipped if their id
' was already added, and inactive users are skipped unless the ViewInactiveUsers setting is on.
' The selected id is kept in _usrId, so it survives each refill and can be set before any item
' exists.
Imports GCF

Imports WellaBex.BusinessLayer
Imports System.ComponentModel
Imports Janus.Windows.EditControls

Partial Public Class AssignedToComboBox
	Inherits UIComboBox

	Private _emptyUserAllowed As Boolean
	''' <summary>
	''' Users added through AddUser. They appear only after the next fill, and their ids keep the
	''' cached entries for the same users out of the list.
	''' </summary>
	Private _list As List(Of BusinessLayer.UserInfo) = New List(Of BusinessLayer.UserInfo)()
	Private _emptyUserCaption As String = ""
	Dim filled As Boolean


	Public Sub New()
	   MyBase.New()

		ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
		VisualStyle = Janus.Windows.UI.VisualStyle.Office2007

		Sorted=True

		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	<DefaultValue(False)> _
	Public Property EmptyUserAllowed() As Boolean
		Get
			Return _emptyUserAllowed
		End Get
		Set(ByVal Value As Boolean)
			_emptyUserAllowed = Value
		End Set
	End Property

	Private ReadOnly Property AdditionalUserList() As List(Of BusinessLayer.UserInfo)
		Get
			Return _list
		End Get
	End Property


	Public Sub AddUser(ByVal u As UserInfo)
		If Not _list.Contains(u) Then
			_list.Add(u)
		End If
	End Sub


	<DefaultValue(""), Localizable(True)> Public Property EmptyUserCaption() As String
		Get
			Return _emptyUserCaption
		End Get
		Set(ByVal Value As String)
			_emptyUserCaption = Value
		End Set
	End Property

	Sub Rebind()
		FillUsers()
	End Sub


	Dim _OwnedOnly As Boolean

	<DefaultValue(False)> _
	Public Property OwnedOnly() As Boolean
		Get
			Return _OwnedOnly
		End Get
		Set(ByVal Value As Boolean)
			_OwnedOnly = Value
		End Set
	End Property


	Private Sub FillUsers()

	   If UIUtils.IsDesignMode(Me) Then Return

		Dim selId As Guid = SelectedUserId
		Items.Clear()

		If _emptyUserAllowed Then
			' The blank entry carries Guid.Empty, so choosing it reads as no user.
			Items.Add(New UserInfo(" " & EmptyUserCaption, Guid.Empty))
		End If


		For Each u As BusinessLayer.UserInfo In _list
			Items.Add(u)
		Next

		Dim users As IEnumerable(Of BusinessLayer.UserInfo)

		If OwnedOnly Then
			users = GlobalCache.Instance.GetUserListOwned()
		Else
			users = GlobalCache.Instance.GetUserListFull()
		End If

		For Each u As BusinessLayer.UserInfo In users
		Dim _ui As BusinessLayer.UserInfo = u
	   If Not _list.Any(Function(x) x.UserId = _ui.UserId) Then
				If My.Settings.ViewInactiveUsers OrElse Not _ui.IsInactive Then
					Items.Add(u)
				End If
			End If
		Next

	' Reapplies the id selected or stored before filling, so a SelectedUserId set before the control was
	' created takes effect once items exist.
	SelectedUserId = selId
	filled = True

	End Sub

	Dim _usrId As Guid = Guid.Empty

	<Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), DefaultValue(GetType(Guid), "{00000000-0000-0000-0000-000000000000}")> _
	Public Property SelectedUserId() As Guid
		Get
			' With nothing selected, returns the last id set, so a value set before filling, or
			' one with no matching item, still reads back.
			If SelectedItem IsNot Nothing Then
				Return CType(SelectedItem.DataRow, UserInfo).UserId
			Else
				Return _usrId
			End If
		End Get
		Set(ByVal value As Guid)

		   _usrId = value

			Dim n As Integer = 0
			SelectedItem = Nothing

		  ' If no item has the id, the selection stays empty.
		  For Each item As Janus.Windows.EditControls.UIComboBoxItem In Items
				If CType(item.DataRow, UserInfo).UserId = value Then
					SelectedIndex = n
					Exit For
				End If
				n += 1
			Next
		End Set
	End Property


	Protected Overrides Sub OnCreateControl()
		MyBase.OnCreateControl()

		Try
			' Filling is skipped in the designer, and any failure is shown through LogService
			' rather than thrown.
			If Not UIUtils.IsDevStudio Then
				FillUsers()
			End If
		Catch ex As Exception
			LogService.ShowEx(ex)
		End Try


	End Sub


	Private Sub UserComboBox_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DropDown

	End Sub

	Private Sub UserComboBox_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
	End Sub
End Class
