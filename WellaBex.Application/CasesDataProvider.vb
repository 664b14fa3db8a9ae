' Connects the Cases business collection to the generic DataProvider, typed on CaseGeneral.
' FillCore takes the source from the lookup criterion: an existing Cases instance is used as is,
' and another CaseGeneral sequence is wrapped. A search criteria object drives a filtered load,
' and anything else loads all cases. Every other member works on that one field and treats Nothing
' as no data. Refresh puts the changed object into the collection and returns the non-Nothing
' per-id results, and a rejection yields an empty array.
Option Strict On
Option Explicit On

Imports WellaBex.BusinessLayer

Public Class CasesDataProvider : Inherits DataProvider(Of CaseGeneral)

    ''' <summary>
    ''' Filled only by FillCore; it is Nothing before the first fill.
    ''' </summary>
    Friend WithEvents mInnerDP As Cases

    Protected Overrides ReadOnly Property DataObjectCollection() As System.ComponentModel.BindingList(Of BusinessLayer.CaseGeneral)
        Get
            Return mInnerDP
        End Get
    End Property

    Public Overrides Function RequestRefreshOfContentView(ByVal ids() As System.Guid, ByVal objectType As BusinessLayer.BusinessObjectType, ByVal updateMode As BusinessLayer.ObjectUpdateMode, ByRef obj As Object) As Object()
        If mInnerDP IsNot Nothing Then

            ' Applied for any object type or mode, before the case-type check.
            mInnerDP.ReplaceItem(obj)
            If objectType = BusinessLayer.BusinessObjectType.[Case] Then
                If mInnerDP IsNot Nothing Then
                    Dim lObjectsRefreshAs As New List(Of Object)

                    For Each id As Guid In ids


                        Select Case updateMode
                            Case BusinessLayer.ObjectUpdateMode.Delete

                                Dim dataObject = mInnerDP.RequestUpdateContentViewOnDelete(id)
                                ' Nothing results are allowed here; the RemoveAll after the loop
                                ' discards them.
                                lObjectsRefreshAs.Add(dataObject)

                            Case BusinessLayer.ObjectUpdateMode.Update

                                lObjectsRefreshAs.Add(mInnerDP.RequestUpdateContentViewOnUpdate(id, obj))

                            ' No items are added for a rejection, yet the check below still
                            ' returns an array for it.
                            Case BusinessLayer.ObjectUpdateMode.Rejection

                        End Select

                    Next
                    lObjectsRefreshAs.RemoveAll(Function(x) x Is Nothing)

                    ' Example: a rejection with any ids gives an empty array, while an update that
                    ' matched no ids gives Nothing, so callers can tell the two outcomes apart.
                    If lObjectsRefreshAs.Any OrElse updateMode = ObjectUpdateMode.Rejection Then Return lObjectsRefreshAs.ToArray()
                End If
            End If
        End If
        Return Nothing
    End Function

    Protected Overrides Function FillCore(ByVal asyncHost As IAsyncOpHost, ByVal extendedConditions As ExtendedConditions) As Boolean
        If LookupObject IsNot Nothing Then
            If TypeOf LookupObject Is Cases Then
                ' The lookup's own Cases collection becomes this provider's data, so edits are
                ' visible to both.
                mInnerDP = CType(LookupObject, Cases)
                Return True
            ElseIf TypeOf LookupObject Is IEnumerable(Of CaseGeneral) Then
                ' Other CaseGeneral sequences get a fresh Cases wrapper around them.
                mInnerDP = New Cases(CType(LookupObject, IEnumerable(Of CaseGeneral)), False)
                Return True
            End If
        End If

        ' Runs when the lookup is Nothing or not a case sequence.
        If TypeOf LookupObject Is Cases.FindCasesCriteria Then
            mInnerDP = Cases.GetCases(CType(LookupObject, Cases.FindCasesCriteria))
        Else
            mInnerDP = Cases.GetCases()
        End If
        Return True
    End Function

    Protected Overrides Function UpdateCore() As Boolean
        ' Returns True even when no collection was loaded.
        If mInnerDP IsNot Nothing Then mInnerDP.SaveObject()
        Return True
    End Function

    Protected Overrides Sub AddCore(ByVal item As CaseGeneral)
        If mInnerDP Is Nothing Then
            ' With no collection, the item saves itself. A Nothing item throws, and Add catches
            ' and shows the error.
            item.AcceptAndSave()
        Else
            mInnerDP.AddItem(item)
        End If
    End Sub

    Protected Overrides Function DeleteCore(ByVal item As CaseGeneral) As Boolean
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
