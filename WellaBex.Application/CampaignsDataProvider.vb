' Connects the Campaigns business collection to the generic DataProvider. FillCore picks the
' source from the lookup criterion: a ready collection is used as is, and another campaign
' sequence is wrapped in a new collection. A search criteria object runs a filtered load, and
' anything else loads every campaign. The other Core members and the refresh method share that one
' field, which stays Nothing until a fill. Refresh swaps in the edited object and gathers per-id
' results, and a rejection yields an empty array rather than Nothing.
Option Strict On
Option Explicit On

Imports WellaBex.BusinessLayer

Public Class CampaignsDataProvider : Inherits DataProvider(Of Campaign)

    ''' <summary>
    ''' Set only by FillCore; every other member checks it for Nothing before use.
    ''' </summary>
    Friend WithEvents mInnerDP As Campaigns

    Protected Overrides ReadOnly Property DataObjectCollection() As System.ComponentModel.BindingList(Of BusinessLayer.Campaign)
        Get
            ' Returns Nothing before the first fill, and the base DataObject and Delete handle
            ' that case.
            Return mInnerDP
        End Get
    End Property

    Public Overrides Function RequestRefreshOfContentView(ByVal ids() As System.Guid, ByVal objectType As BusinessLayer.BusinessObjectType, ByVal updateMode As BusinessLayer.ObjectUpdateMode, ByRef obj As Object) As Object()
        If mInnerDP IsNot Nothing Then

            ' Happens for every object type and mode, before the campaign check below.
            mInnerDP.ReplaceItem(obj)
            If objectType = BusinessLayer.BusinessObjectType.Campaign Then
                If mInnerDP IsNot Nothing Then
                    Dim lObjectsRefreshAs As New List(Of Object)

                    For Each id As Guid In ids


                        Select Case updateMode
                            Case BusinessLayer.ObjectUpdateMode.Delete

                                Dim dataObject = mInnerDP.RequestUpdateContentViewOnDelete(id)
                                ' A Nothing result is added here and stripped out after the loop.
                                lObjectsRefreshAs.Add(dataObject)

                            Case BusinessLayer.ObjectUpdateMode.Update

                                lObjectsRefreshAs.Add(mInnerDP.RequestUpdateContentViewOnUpdate(id, obj))

                            ' A rejection adds no items, but it still forces an array to be
                            ' returned below.
                            Case BusinessLayer.ObjectUpdateMode.Rejection

                        End Select

                    Next
                    lObjectsRefreshAs.RemoveAll(Function(x) x Is Nothing)

                    ' Example: a rejection with two ids returns a zero-length array, while an
                    ' update whose two ids both yield Nothing returns Nothing.
                    If lObjectsRefreshAs.Any OrElse updateMode = ObjectUpdateMode.Rejection Then Return lObjectsRefreshAs.ToArray()
                End If
            End If
        End If
        Return Nothing
    End Function

    Protected Overrides Function FillCore(ByVal asyncHost As IAsyncOpHost, ByVal extendedConditions As ExtendedConditions) As Boolean
        If LookupObject IsNot Nothing Then
            ' A Campaigns instance is used directly, so the provider and whoever supplied the
            ' lookup share the same collection.
            If TypeOf LookupObject Is Campaigns Then
                mInnerDP = CType(LookupObject, Campaigns)
                Return True
            ElseIf TypeOf LookupObject Is IEnumerable(Of Campaign) Then
                ' Any other campaign sequence, such as a plain list, is wrapped in a new Campaigns
                ' collection.
                mInnerDP = New Campaigns(CType(LookupObject, IEnumerable(Of Campaign)), False)
                Return True
            End If
        End If

        ' Reached when the lookup is Nothing or is not a campaign sequence.
        If TypeOf LookupObject Is Campaigns.FindCampaignsCriteria Then
            mInnerDP = Campaigns.GetCampaigns(CType(LookupObject, Campaigns.FindCampaignsCriteria))
        Else
            mInnerDP = Campaigns.GetCampaigns()
        End If
        Return True
    End Function

    Protected Overrides Function UpdateCore() As Boolean
        ' Reports success even when nothing is loaded and nothing is saved.
        If mInnerDP IsNot Nothing Then mInnerDP.SaveObject()
        Return True
    End Function

    Protected Overrides Sub AddCore(ByVal item As Campaign)
        If mInnerDP Is Nothing Then
            ' No collection means the item is saved by itself. A Nothing item raises here, and Add
            ' catches the exception and shows it.
            item.AcceptAndSave()
        Else
            mInnerDP.AddItem(item)
        End If
    End Sub

    Protected Overrides Function DeleteCore(ByVal item As Campaign) As Boolean
        If mInnerDP Is Nothing Then Return False
        Return mInnerDP.Remove(item)
    End Function


    Public Sub New()
        MyBase.New()
    End Sub


    Protected Overrides Function ApplyChangesCore() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            If mInnerDP Is Nothing Then
                Return False
            Else
                Return mInnerDP.IsDirty
            End If
        End Get
    End Property

End Class
