' Helper routines for walking type hierarchies and for writing server-supplied files to a folder.
' EnumerateAllInternalTypes follows BaseType links from a type, or from an exception's TargetSite.
' SaveFiles fetches each described file through the proxy and writes it only when IsInsideFolder
' confirms that the resolved path stays under the target folder. SaveFiles is lazy, so no file is
' fetched or written until its result is enumerated.
Imports WellaBex.BusinessLayer.ChangeHistory
Imports System.Windows.Forms
Imports System.Runtime.CompilerServices
Imports System.Security.Permissions
Imports System.Deployment.Application
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports System.IO
Imports WellaBex.CommonData
Imports WellaBex.CommonData.MetaData
Imports Janus.Windows.GridEX
Imports DevExpress.XtraGrid.Columns
Imports WellaBex.Integration.Outlook.OutlookSync.DataContracts
Imports WellaBex.Integration.Outlook.OutlookSync
Imports DevExpress.Utils
Imports ckbx = WellaBex.WinControls.Integration.CheckboxItemCollection
Imports cdlg = WellaBex.WinControls.JanusControls.CollapsibleDialog
Imports dgrd = WellaBex.WinControls.Integration.DualGrid
Imports DevExpress.XtraEditors
Imports ggrd = WellaBex.WinControls.Integration.GridGroups
Imports tcbx = WellaBex.WinControls.Integration.TextComboBoxItemCollection
Imports dbcb = WellaBex.WinControls.Integration.DbControlBinder
Partial Public Class WellaBexApp


    Private Shared Iterator Function EnumerateAllInternalTypes(startType As Type) As IEnumerable(Of Type)

        Do While startType IsNot Nothing
            Yield startType
            startType = startType.BaseType
        Loop

    End Function

    ''' <summary>
    ''' Yields the base chain of the reflection object's own runtime type first, then that of the
    ''' method's ReflectedType; it yields nothing when TargetSite is Nothing.
    ''' </summary>
    Private Shared Iterator Function EnumerateAllInternalTypes(ex As Exception) As IEnumerable(Of Type)

        Dim method = ex.TargetSite
        If method IsNot Nothing Then

            For Each methodType In EnumerateAllInternalTypes(method.GetType())
                Yield methodType
            Next

            For Each reflectedType In EnumerateAllInternalTypes(method.ReflectedType)
                Yield reflectedType
            Next

        End If

    End Function

    Private Shared Iterator Function SaveFiles(key As String, folder As String, files As FileDescriptor(), dependencies As DependencyFile(), proxy As IAppServerProxy) As IEnumerable(Of String)

        If files Is Nothing OrElse dependencies Is Nothing Then Return

        ' Files and dependencies are paired by index, so with 3 files and 2 dependencies only the
        ' first 2 are processed.
        For i = 0 To Math.Min(files.Length, dependencies.Length) - 1

            Dim dependency = dependencies(i)
            Dim descriptor = files(i)
            If descriptor.FileName Is Nothing Then Continue For

            Dim content = proxy.GetFileContent(key, descriptor)
            If content Is Nothing OrElse content.Length <= 0 Then Continue For

            Dim manifest = dependency.Manifest
            Dim fileName = manifest.FileName
            If Not String.IsNullOrEmpty(descriptor.FolderName) Then fileName = Path.Combine(descriptor.FolderName, fileName)
            Dim targetPath = Path.Combine(folder, fileName)
            If Not IsInsideFolder(folder, targetPath) Then Continue For
            File.WriteAllBytes(targetPath, content)

            Yield fileName

        Next

    End Function

    Private Shared Function IsInsideFolder(folder As String, targetPath As String) As Boolean

        ' An empty folder resolves to the current directory. The trailing separator keeps
        ' C:\Out2\x from matching the base C:\Out\. GetFullPath collapses "..", so C:\Out\..\x
        ' resolves to C:\x and is rejected, as is a rooted name that Path.Combine returned
        ' unchanged.
        Dim basePath = Path.GetFullPath(If(String.IsNullOrEmpty(folder), ".", folder))
        If Not basePath.EndsWith(Path.DirectorySeparatorChar.ToString()) Then basePath &= Path.DirectorySeparatorChar
        Return Path.GetFullPath(targetPath).StartsWith(basePath, StringComparison.OrdinalIgnoreCase)

    End Function

End Class
