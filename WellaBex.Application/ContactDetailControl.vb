' Shows a contact as a list of field views and turns clicks on them into actions. UpdateControls
' first rewrites the Types1 and Types2 label texts in the config table, then rebinds the list to
' ReflectedDetailDatas and BoundCoords to Coords, and finally redraws the list. The list subclass
' takes its fields from the visible contact columns and routes each click by the field's Tag.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class ContactDetailControl
	Public Sub New()
		InitializeComponent()
	End Sub

	Protected Overrides Sub OnDataSourceChanged()
		AddBinding(Me.ContactFieldListView1, "DataSource", "ReflectedDetailDatas")
		AddBinding(Me, "BoundCoords", "Coords")
	End Sub

	Private _boundCoords As Coords

	Public Property BoundCoords() As Coords
		Get
			Return _boundCoords
		End Get
		Set(ByVal value As Coords)
			_boundCoords = value
		End Set
	End Property

	Private Sub UpdateCaption(ByVal key As String, ByVal TypeID As CommonData.ObjectTypeID, ByVal idx As Integer)
		' Takes the name of the first named object whose ID equals the CoordTypeID of some coord
		' at position idx. For example, a coord with type 5 and Idx 2, plus an object with ID 5,
		' gives that object's name. When nothing matches, the result is Nothing, and that is still
		' assigned as the caption.
		Dim q = (From i In BusinessLayer.GlobalCache.Instance.GetNamedObjects(TypeID) _
						Where (CType(Me.BoundCoords, IQueryable(Of Coord)) _
									).Any(Function(b) b.CoordTypeID = i.ID AndAlso b.Idx = idx) _
					 Select i.Name).FirstOrDefault()

		Dim fvc = Me.ContactFieldListView1.GetFieldViewControl(key)

		If fvc IsNot Nothing Then
			fvc.Caption = q
		End If
	End Sub

	Public Overrides Sub UpdateControls()
		Me.UpdateLabel()

		Me.OnDataSourceChanged()

		Me.ContactFieldListView1.UpdateControls()
	End Sub

	Private Sub fvcAccountName_PropertyClicked(ByVal sender As Object, ByVal e As System.EventArgs)
		' The current record is read as account-linked. An empty id skips the editor, and the
		' folder reloads only when EditAccount returns True.
		Dim accountId As Guid = CType(Me.BindingDataSourceContext.Current, WellaBex.CommonData.IAccountRefObject).AccountId

		If (accountId <> Guid.Empty AndAlso WellaBexApp.EditAccount(accountId)) Then
			WellaBexApp.MainForm.LoadCurrentFolder()
		End If
	End Sub

	Private Sub fvcContact_PropertyClicked(ByVal sender As Object, ByVal e As System.EventArgs)
		WellaBexApp.MainForm.EditCurrent()
	End Sub

	Private Sub UpdateLabel()
		For Each r As System.Data.DataRow In WellaBexApp.ConfigDataSet.ContactDetailsFields.Rows
			' Column 1 holds the field key and column 2 its label text. Only the Types1 lookup is
			' wrapped, so an exception there is discarded and the row keeps its previous label.
			If CStr(r.Item(1)) = "Types1" Then
				Try
					r.Item(2) = WellaBex.BusinessLayer.UserFieldsHelper.GetUserDefinedValue(WellaBex.CommonData.UserDefinedFieldId.ContactType1)
				Catch
				End Try
			End If

			If CStr(r.Item(1)) = "Types2" Then
				r.Item(2) = WellaBex.BusinessLayer.UserFieldsHelper.GetUserDefinedValue(WellaBex.CommonData.UserDefinedFieldId.ContactType2)
			End If
		Next
	End Sub

	Private Sub ContactDetailControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
		Me.UpdateLabel()
	End Sub
End Class

Public Class ContactFieldListViewControl
	Inherits WellaBex.Application.FieldListViewControl
	Protected Overrides Function GetDetailDescriptors() As CommonData.IDescriptorInfo()
		Return WellaBexApp.ConfigDataSet.GetVisibleContactColumns()
	End Function

	Friend Overrides Sub FieldViewCtrl_PropertyClicked(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim ctrl As FieldViewControl = CType(sender, FieldViewControl)
		Dim prop As String = CStr(ctrl.Tag)

		'Actions
		If prop = "Contact" Then
			WellaBexApp.MainForm.EditCurrent()
		ElseIf prop = "AccName" Then
			Me.ActOnAccount()
		ElseIf prop = "Email" Then
			ActOnEmail(ctrl, "contact")
		ElseIf prop = "Phone" OrElse prop = "Mobile" OrElse prop = "Fax" Then
			Me.ActOnPhone(ctrl)
		Else
			' Every tag not listed above opens the current record for editing.
			WellaBexApp.MainForm.EditCurrent()
		End If
	End Sub

	Private Sub InitializeComponent()
		Me.SuspendLayout()
		'
		'ContactFieldListViewControl
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.Name = "ContactFieldListViewControl"
		Me.ResumeLayout(False)

	End Sub
End Class
