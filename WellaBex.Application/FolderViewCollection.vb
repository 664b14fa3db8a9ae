''' <summary>
''' A Folder View entry
''' </summary>
''' <remarks></remarks>
Public Class FolderView
    ''' <summary>
    ''' Pairs a view name with the content view type it shows and a layout name. All three stay
    ''' settable after construction.
    ''' </summary>
    Private mViewName As String
    Private mContentViewType As ContentViewType
    Private mLayoutName As String

    Public Sub New(ByVal viewName As String, ByVal contentViewType As ContentViewType, ByVal layoutName As String)
        Me.mViewName = viewName
        Me.mContentViewType = contentViewType
        Me.mLayoutName = layoutName
    End Sub

    Public Property ViewName() As String
        Get
            Return mViewName
        End Get
        Set(ByVal value As String)
            mViewName = value
        End Set
    End Property


    Public Property ContentViewType() As ContentViewType
        Get
            Return mContentViewType
        End Get
        Set(ByVal value As ContentViewType)
            mContentViewType = value
        End Set
    End Property

    Public Property LayoutName() As String
        Get
            Return Me.mLayoutName
        End Get
        Set(ByVal value As String)
            Me.mLayoutName = value
        End Set
    End Property

    ''' <summary>
    ''' The layout file names of the view, as ContentViewControl builds layout paths from them: its LayoutName.
    ''' </summary>
    Public ReadOnly Property Filenames() As String()
        Get
            Return New String() {mLayoutName}
        End Get
    End Property
End Class

''' <summary>
''' A Collection of Folder View and layout definitions for a given folder
''' </summary>
''' <remarks></remarks>
Public Class FolderViewCollection
    Inherits CollectionBase
    ''' <summary>
    ''' There is no duplicate check, so the same view can be added more than once.
    ''' </summary>
    Public Sub Add(ByVal view As FolderView)
        List.Add(view)
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As FolderView
        Get
            Return DirectCast(List(index), FolderView)
        End Get
    End Property

    ''' <summary>
    ''' FolderView does not override Equals, so this checks for the same instance. A new
    ''' FolderView with identical values is not found.
    ''' </summary>
    Public Function Contains(ByVal view As FolderView) As Boolean
        Return List.Contains(view)
    End Function

End Class
