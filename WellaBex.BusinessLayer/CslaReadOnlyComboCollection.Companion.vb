' Adapts a read-only combo collection to IComboSource, so a combo box can list item texts, turn an
' id into a text or an object, and turn a text back into an id. The companion works against a
' Parent collection, which CreateDefaultParent builds lazily when none has been assigned.
' Subclasses can override ComboSourceSelector, GetItemText, PreSorted and GetTextByIdUnloaded.
' These change which items are shown and in what order, how each item reads, and how a text is
' found without loading the parent.
Imports System.Collections.Generic
Imports CommonData=WellaBex.CommonData
Imports System.Linq

Partial Public MustInherit Class CslaReadOnlyComboCollection(Of T As Csla.ReadOnlyListBase(Of T, C), C As {Class, IHasId})
    Inherits CslaReadOnlyCollection(Of T, C)

    Public Class ComboSourceCompanion
        Implements IComboSource

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Subclasses override this to supply the parent on demand. The base returns Nothing, so
        ''' without an override Parent must be assigned before any member uses it.
        ''' </summary>
        Protected Overridable Function CreateDefaultParent() As CslaReadOnlyComboCollection(Of T, C)
            Return Nothing
        End Function

        ''' <summary>
        ''' True when ComboSourceSelector already gives the items in display order.
        ''' </summary>
        Protected Overridable ReadOnly Property PreSorted As Boolean Implements IComboSource.Presorted
            Get
                Return False
            End Get
        End Property

        Private _parent As CslaReadOnlyComboCollection(Of T, C)
        Property Parent() As CslaReadOnlyComboCollection(Of T, C)
            Get
                ' Only a Nothing parent triggers CreateDefaultParent; a non-Nothing result is kept
                ' and reused on later reads.
                If _parent Is Nothing Then
                    _parent = CreateDefaultParent()
                End If

                Return _parent
            End Get
            Set(ByVal value As CslaReadOnlyComboCollection(Of T, C))
                _parent = value
            End Set
        End Property


        ''' <summary>
        ''' By default this is every item of Parent, and overrides can filter or reorder it.
        ''' GetTextItems, GetObjectItems and GetIdByText enumerate this selection, while GetTextById
        ''' and GetById search Parent directly.
        ''' </summary>
        Protected Overridable Function ComboSourceSelector() As System.Collections.Generic.IEnumerable(Of C)
            Return Parent
        End Function

        Protected Overridable ReadOnly Property IsComboTextUnique() As Boolean
            Get
                Return True
            End Get
        End Property

        Protected Overridable Function GetItemText(ByVal item As C) As String
            Return Parent.GetItemText(item)
        End Function

        Public Function GetTextItems() As System.Collections.Generic.IEnumerable(Of String) Implements IComboSource.GetTextItems
            ' The query is deferred, so the texts are produced again each time the result is
            ' enumerated.
            Return From x In ComboSourceSelector() _
                   Select GetItemText(x)
        End Function

        Public Function GetObjectItems() As System.Collections.Generic.IEnumerable(Of IHasId) Implements IComboSource.GetObjectItems
            If GetType(IHasId).IsAssignableFrom(GetType(C)) Then
                Return ComboSourceSelector().Cast(Of IHasId)()
            Else
                Return Nothing
            End If
        End Function

        Protected Overridable Function GetTextByIdUnloaded(ByVal id As System.Guid) As String
            Return Nothing
        End Function

        Function GetTextById(ByVal id As System.Guid) As String Implements IComboSource.GetTextById
            ' Checks the backing field rather than Parent, so this test does not trigger
            ' CreateDefaultParent. The unloaded lookup is tried only while no parent exists yet,
            ' and a Nothing or empty answer falls through to a search in Parent.
            If _parent Is Nothing Then
                Dim text As String = GetTextByIdUnloaded(id)
                If Not String.IsNullOrEmpty(text) Then
                    Return text
                End If
            End If

            Dim item = Parent.Find(id)
            If item Is Nothing Then
                Return Nothing
            Else
                Return GetItemText(item)
            End If
        End Function

        Public Function GetById(ByVal id As System.Guid) As Object Implements IComboSource.GetById
            Return Parent.Find(id)
        End Function

        ''' <summary>
        ''' The id of the first item shown with this text; Guid.Empty when none is.
        ''' </summary>
        Public Function GetIdByText(ByVal text As String) As Guid Implements IComboSource.GetIdByText
            If String.IsNullOrEmpty(text) Then Return Guid.Empty
            For Each element As C In ComboSourceSelector()
                ' String.Equals here is ordinal and case-sensitive, and items are compared in
                ' selector order. For example, if two items both read "Sales", the id of the
                ' earlier one is returned.
                If String.Equals(GetItemText(element), text) Then Return element.Id
            Next
            Return Guid.Empty
        End Function


    End Class


End Class
