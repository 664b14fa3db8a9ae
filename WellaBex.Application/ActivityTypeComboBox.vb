' A drop-down list of the enabled activity types in their cached Order, then Name, selected and
' reported by id. Any other type whose name equals the meeting type's name is left out of the
' list, and selecting such a type by id falls back to the meeting type. An id not found in the
' list is looked up in the cache and added as an extra item, so a disabled type can still be
' shown.
Imports System.ComponentModel

Imports GCF
Imports WellaBex.BusinessLayer
Imports Janus.Windows.EditControls


Partial Public Class ActivityTypeComboBox
   Inherits UIComboBox

   Public Sub New()
      Me.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
      Me.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
      ' Sorting stays off so the Order-then-Name sequence built in FillActivities is kept. The
      ' shadowed Sorted property below always reads False and ignores sets.
      MyBase.Sorted = False

      InitializeComponent()
      ' Fill errors in the constructor are swallowed, leaving an empty list.
      Try
         FillActivities()
      Catch
      End Try
	End Sub

  Public Shadows Property Sorted() As Boolean
	   Get
		   Return False
	   End Get
	   Set(ByVal value As Boolean)
	   End Set
   End Property

	Public Overloads ReadOnly Property DesignMode() As Boolean
		Get
			If UIUtils.IsDevStudio Then
				Return True
            Else
                Return False
            End If
		End Get
	End Property

   Dim _acType As Guid = Guid.Empty

   Private Sub FillActivities()

     If DesignMode = False Then

         Items.Clear()
         Dim o As ActivityTypes = GlobalCache.Instance.GetActivityTypes()

         Dim types = From x In o Order By x.Order, x.Name

         Dim meetingType As ActivityType = o.GetItem(Meetings.ActivityTypeMeetingID)

         Dim t As Activitytype
         For Each t In types
            If t.Enabled Then

               If Not meetingType Is Nothing Then
                  If meetingType.ActivityTypeId <> t.ActivityTypeId Then

                     If meetingType.Name = t.Name Then Continue For

                  End If
               End If


               Items.Add(t)
            End If
         Next
         ' Reapplies the last id set, so it is reselected after a refill.
         SelectedActivityTypeIndex = _acType
      End If
   End Sub


   <Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), DefaultValue(GetType(Guid), "{00000000-0000-0000-0000-000000000000}")> _
      Public Property SelectedActivityTypeIndex() As Guid
      Get

         Dim item As Janus.Windows.EditControls.UIComboBoxItem = Me.SelectedItem
         If item IsNot Nothing Then
            Dim acType As WellaBex.BusinessLayer.ActivityType = TryCast(item.DataRow, WellaBex.BusinessLayer.ActivityType)
            If acType IsNot Nothing Then
               Return acType.ActivityTypeId
            End If
         End If
         Return Guid.Empty
      End Get

      Set(ByVal Value As Guid)

         _acType = Value
         Me.SelectedItem = Nothing
         ' Guid.Empty clears the selection and skips all lookups.
         If Value <> Nothing Then
            Dim success As Boolean = SetSelected(Value)

            If Not success Then
               Dim activityType As WellaBex.BusinessLayer.ActivityType = GlobalCache.Instance.GetActivityTypes().GetItem(Value)
               If Not activityType Is Nothing Then

                  'Hack
                  Dim meet As WellaBex.BusinessLayer.ActivityType = GlobalCache.Instance.GetActivityTypes().GetItem(WellaBex.BusinessLayer.Meetings.ActivityTypeMeetingID)
                  If Not meet Is Nothing Then
                     ' Example: if an enabled type X shares the meeting type's name, X was skipped
                     ' when filling. Setting X's id then fails SetSelected, and the meeting type
                     ' is selected instead.
                     If meet.Name = activityType.Name Then
                        activityType = meet
                        SetSelected(activityType.ActivityTypeId)
                     End If
                  End If
                  'Hack end

               End If

               ' Reached when the id is absent from the list and not replaced by the meeting type,
               ' such as for a disabled type. The type is appended to the items and selected.
               If Me.SelectedItem Is Nothing AndAlso activityType IsNot Nothing Then
                  Me.SelectedItem = Me.Items.Add(activityType)
               End If
            End If
         End If
      End Set
   End Property

   Private Function SetSelected(ByVal value As Guid) As Boolean
      Dim n As Integer = 0
      For Each item As Janus.Windows.EditControls.UIComboBoxItem In Me.Items
         Dim acType As WellaBex.BusinessLayer.ActivityType = CType(item.DataRow, WellaBex.BusinessLayer.ActivityType)
         If acType.ActivityTypeId = value Then
            Me.SelectedIndex = n
            Return True
         End If
         n += 1
      Next
      Return False
   End Function
End Class
