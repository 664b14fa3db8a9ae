' Adapts the business-layer ActionPlans collection to the generic DataProvider so a grid can load,
' refresh, add, delete and save action plans. One field holds the collection. DataObjectCollection
' creates it on first read, and FillCore replaces it with a loader chosen from the lookup
' criterion's text. The base class calls the Core members, which all work on that field. While it
' is still Nothing, AddCore saves the item by itself, and update, delete, refresh and IsDirty
' report failure or no change.
Option Strict On
Option Explicit On

Imports WellaBex.BusinessLayer


Public Class ActionPlansDataProvider : Inherits DataProvider(Of ActionPlan)

    ''' <summary>
    ''' The collection shared by every operation below; it stays Nothing until the first read of
    ''' DataObjectCollection or a fill.
    ''' </summary>
    Friend WithEvents mActionPlans As ActionPlans


    Protected Overrides ReadOnly Property DataObjectCollection() As ComponentModel.BindingList(Of ActionPlan)
        Get
            ' Loads all plans on first access, so a read before any fill still gets data.
            If mActionPlans Is Nothing Then
                mActionPlans = ActionPlans.GetActionPlans()
            End If
            Return mActionPlans
        End Get
    End Property


    Protected Overrides Function FillCore(ByVal asyncHost As IAsyncOpHost, ByVal extendedConditions As ExtendedConditions) As Boolean
        ' Only the exact in-process text picks the narrower loader. A Nothing lookup and any other
        ' text both load every plan.
        Select Case CStr(LookupObject)
            Case Nothing
                mActionPlans = ActionPlans.GetActionPlans()

            Case "Active Action Plans (In Process)"

                mActionPlans = ActionPlans.GetInProcessActionPlans()

            Case Else


                mActionPlans = ActionPlans.GetActionPlans()
        End Select

        ' Always succeeds, so the base Fill never throws its not-loaded exception for this
        ' provider; loader errors surface as exceptions instead.
        Return True
    End Function


    Public Overrides Function RequestRefreshOfContentView(ByVal ids() As System.Guid, ByVal objectType As BusinessLayer.BusinessObjectType, ByVal updateMode As BusinessLayer.ObjectUpdateMode, ByRef obj As Object) As Object()
        If mActionPlans IsNot Nothing Then
            Dim objRefreshedAs As New List(Of Object)
            ' Runs before the type and mode checks, so the passed object is swapped into the
            ' collection whatever kind of change is reported.
            mActionPlans.ReplaceItem(obj)
            Select Case objectType
                Case BusinessLayer.BusinessObjectType.ActionPlan

                    Select Case updateMode
                        Case BusinessLayer.ObjectUpdateMode.Delete
                            For Each Id As Guid In ids
                                Dim m = mActionPlans.RequestUpdateContentViewOnDelete(Id)
                                ' Nothing results are skipped, so the array holds only items the
                                ' collection actually refreshed.
                                If m IsNot Nothing Then objRefreshedAs.Add(m)
                            Next

                        Case BusinessLayer.ObjectUpdateMode.Update
                            For Each Id As Guid In ids
                                Dim m = mActionPlans.RequestUpdateContentViewOnUpdate(Id, obj)
                                If m IsNot Nothing Then objRefreshedAs.Add(m)
                            Next
                    End Select

            End Select

            ' If nothing was collected, including for other object types or modes, this falls
            ' through and returns Nothing rather than an empty array.
            If objRefreshedAs.Any Then Return objRefreshedAs.ToArray()
        End If

        Return Nothing
    End Function


    Protected Overrides Function UpdateCore() As Boolean
        If mActionPlans IsNot Nothing Then
            ' Saves the whole collection at once; False is returned only when nothing was ever
            ' loaded.
            mActionPlans.SaveObject()
            Return True
        End If
        Return False
    End Function


    Protected Overrides Sub AddCore(ByVal item As ActionPlan)
        If mActionPlans Is Nothing Then
            ' With no collection loaded, the item is saved on its own, and a Nothing item is
            ' ignored.
            If item IsNot Nothing Then item.AcceptAndSave()
        Else
            mActionPlans.AddItem(item)
        End If
    End Sub

    Protected Overrides Function DeleteCore(ByVal item As ActionPlan) As Boolean
        If mActionPlans IsNot Nothing Then
            Return mActionPlans.Remove(item)
        Else
            Return False
        End If
    End Function


    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Function ApplyChangesCore() As Boolean
        ' There is no separate apply step, so this reports success and the base ApplyChanges never
        ' throws here.
        Return True
    End Function

    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            If mActionPlans Is Nothing Then
                Return False
            Else
                Return mActionPlans.IsDirty
            End If
        End Get
    End Property

End Class
