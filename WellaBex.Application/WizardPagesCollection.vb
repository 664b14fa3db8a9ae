''' <summary>
''' Keeps a wizard's pages in a CollectionBase list and moves the owning wizard's selection as pages
''' change. An insert selects the new page. Removing the selected page selects the page now at that
''' index or, when the last page went, the new last page. AddRange sets IsInitialization while it
''' adds, and each added page still becomes selected in turn, ending with the last.
''' </summary>
Public Class WizardPagesCollection
    Inherits System.Collections.CollectionBase

    Private owner As Wizard = Nothing
    Friend Sub New(ByVal owner As Wizard)
        MyBase.New()
        Me.owner = owner
    End Sub
    Public Default Property Item(ByVal index As Integer) As WizardPage
        Get
            Return CType(Me.List.Item(index), WizardPage)
        End Get
        Set(ByVal Value As WizardPage)
            Me.List.Item(index) = Value
        End Set
    End Property
    Public Function Add(ByVal value As WizardPage) As Integer
        Return Me.List.Add(value)
    End Function

    Private _inInitialization As Boolean
    Public ReadOnly Property IsInitialization() As Boolean
        Get
            Return _inInitialization
        End Get
    End Property

    Public Sub AddRange(ByVal pages() As WizardPage)
        _inInitialization = True
        For Each page As WizardPage In pages
            Add(page)
        Next
        _inInitialization = False
    End Sub

    Public Function IndexOf(ByVal value As WizardPage) As Integer
        Return Me.List.IndexOf(value)
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal value As WizardPage)
        Me.List.Insert(index, value)
    End Sub
    Public Sub Remove(ByVal value As WizardPage)
        Me.List.Remove(value)
    End Sub
    Public Function Contains(ByVal value As WizardPage) As Boolean
        Return Me.List.Contains(value)
    End Function
    Protected Overloads Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
        MyBase.OnInsertComplete(index, value)
        owner.SelectedIndex = index
    End Sub
    Protected Overloads Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
        MyBase.OnRemoveComplete(index, value)
        If owner.SelectedIndex = index Then
            ' For example, with pages 0 to 2 and page 2 selected, removing it leaves a count of 2,
            ' so selection moves to index 1; removing the only page gives -1.
            If index < Me.InnerList.Count Then
                owner.SelectedIndex = index
            Else
                owner.SelectedIndex = Me.InnerList.Count - 1
            End If
        End If
    End Sub
End Class
