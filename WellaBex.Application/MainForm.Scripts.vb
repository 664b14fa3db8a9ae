Imports System.Security.Principal
Imports System.Reflection
Imports System.IO
Imports WellaBex.Excel.Reporting
Imports WellaBex.Wcf.Interface
Imports System.ServiceModel
Imports WellaBex.Windows.Desktop.ObjectFactories
Imports WellaBex.BusinessLayer
Imports DevExpress.Utils.Menu
Imports WellaBex.Windows.Desktop
Imports WellaBex.BusinessLayer.BusinessObjects.Luts
Imports System.Media
Imports WellaBex.BusinessLayer.Services
Imports WellaBex.IntegrationServices
Imports Csla
Imports WellaBex.Application.My.Resources
Imports WellaBex.WinControls
Imports WellaBex.WinControls.Controls
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraNavBar

Partial Public Class MainForm
    Implements INotificationService

#Region "Private Members"

    ''' <summary>
    ''' Returns the base script reader first, then the SQL 2008 and SQL CE variants, so
    ''' edition-specific scripts run after the base ones.
    ''' </summary>
    Private Shared Iterator Function GetScriptReaders(ByVal name As String) As IEnumerable(Of StreamReader)
        Yield Assembly.GetExecutingAssembly().GetManifestResourceStream(String.Format("WellaBex.Application.{0}.sql", name)).WrapStream().ToReader()
        If ConnectionManager.IsSql2008 Then
            Yield Assembly.GetExecutingAssembly().GetManifestResourceStream(String.Format("WellaBex.Application.{0}.ex.sql", name)).WrapStream().ToReader()
        End If
        If ConnectionManager.IsSqlCe Then
            Yield Assembly.GetExecutingAssembly().GetManifestResourceStream(String.Format("WellaBex.Application.{0}.ce.sql", name)).WrapStream().ToReader()
        End If
    End Function

    ''' <summary>
    ''' A Nothing reader contributes no scripts.
    ''' </summary>
    Private Shared Iterator Function CollectScriptsFromReader(ByVal reader As StreamReader) As IEnumerable(Of String)
        If reader IsNot Nothing Then
            For Each script As String In SplitScripts(reader.ReadToEnd())
                Yield script
            Next
        End If
    End Function

    ''' <summary>
    ''' Deferred: each reader opens only when enumeration reaches it, and Using disposes it before
    ''' the next one opens, even if the caller stops early.
    ''' </summary>
    Private Shared Iterator Function CollectScriptsFromFileName(ByVal name As String) As IEnumerable(Of String)
        For Each reader As StreamReader In GetScriptReaders(name)
            Using reader
                For Each script As String In CollectScriptsFromReader(reader)
                    Yield script
                Next
            End Using
        Next
    End Function

    ''' <summary>
    ''' script.sql's stored procedures and the packet upload service's table, which the open-database scripts bring to a
    ''' database made before they were in it (a database that has one refuses it again, which they ignore).
    ''' </summary>
    Friend Shared Function ScriptProcedures() As IEnumerable(Of String)
        Return CollectScriptsFromFileName("script").Where(Function(s) s.StartsWith("CREATE PROCEDURE", StringComparison.OrdinalIgnoreCase) OrElse
                                                              s.StartsWith("CREATE TABLE [dbo].[UploadPackets]", StringComparison.OrdinalIgnoreCase))
    End Function

#End Region

#Region "Refreshable Objects"

    ''' <summary>
    ''' Yields each tab's lookup field as it is when enumerated, in tab order, so a lookup that is
    ''' still Nothing is yielded as Nothing.
    ''' </summary>
    Private Iterator Function GetRefreshables() As IEnumerable(Of IRefreshable)
        ' The Accounts Tab
        Yield accountLookup
        ' The Contacts Tab
        Yield contactLookup
        ' The Activities Tab
        Yield activityLookup
        ' The Opportunities Tab
        Yield opportunityLookup
        ' The Quotations Tab
        Yield quotationLookup
        ' The Sales Tab
        Yield saleLookup
        ' The Cases Tab
        Yield caseLookup
        ' The Leads Tab
        Yield leadLookup
        ' The Campaigns Tab
        Yield campaignLookup
        ' The Dashboard Tab
        Yield dashLookup
    End Function

#End Region

End Class
