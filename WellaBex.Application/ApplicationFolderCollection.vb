' Holds the child folders of an application folder and finds them by position, by name or by type.
' The name and type lookups scan the list in insertion order and return the first match. When
' nothing matches they return Nothing, so callers must check the result.
Imports Janus.Windows.UI.Dock
Imports Janus.Windows.UI.CommandBars
Imports Janus.Windows.UI
Imports WellaBex.BusinessLayer
Imports System.ComponentModel
Imports DevExpress.XtraBars.Docking
Imports WellaBex.Wcf.Interface
Imports DevExpress.XtraBars
Imports DevExpress.XtraScheduler
Imports WellaBex.BusinessLayer.Search
Imports System.Reflection
Imports Janus.Windows.GridEX
Imports WellaBex.Utils
Imports WellaBex.Excel.Reporting
Imports WellaBex.LegacyCOM

''' <summary>
''' A collection of Folders
''' </summary>
''' <remarks></remarks>
Public Class ApplicationFolderCollection
    Inherits CollectionBase
    ''' <summary>
    ''' Adds an application folder
    ''' </summary>
    ''' <param name="folder">An Application Folder</param>
    ''' <remarks></remarks>
    Public Sub Add(ByVal folder As ApplicationFolder)

        ' No duplicate check is made, so a folder added twice is found at its first position by
        ' the lookups below.
        List.Add(folder)
    End Sub

    'Gets the folder at index
    Default Public ReadOnly Property Item(ByVal index As Integer) As ApplicationFolder
        Get
            ' An index outside the list makes the underlying CollectionBase list throw
            ' ArgumentOutOfRangeException.
            Return DirectCast(List(index), ApplicationFolder)
        End Get
    End Property


    Default Public ReadOnly Property Item(ByVal folderName As String) As ApplicationFolder
        Get
            For Each folder As ApplicationFolder In List
                ' The True argument ignores case, so asking for "campaigns" returns the folder
                ' named "Campaigns".
                If String.Compare(folder.FolderName, folderName, True) = 0 Then
                    Return folder
                End If
            Next
            Return Nothing
        End Get
    End Property


    Default Public ReadOnly Property Item(ByVal folderType As Type) As ApplicationFolder
        Get
            For Each folder As ApplicationFolder In List
                ' IsAssignableFrom matches the exact type and any subclass of it, so asking for
                ' ContactsFolderBase returns whichever of ContactsFolder or ContactsFolderDevX was
                ' added first.
                If folderType.IsAssignableFrom(folder.GetType) Then
                    Return folder
                End If
            Next
            Return Nothing
        End Get
    End Property

End Class
