Option Strict On
Option Explicit On


Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "11.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End If
#End Region

        Public Shared ReadOnly Property [Default]() As MySettings
            Get

#If _MyType = "WindowsForms" Then
                   If Not addedHandler Then
                        SyncLock addedHandlerLockObject
                            If Not addedHandler Then
                                AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                                addedHandler = True
                            End If
                        End SyncLock
                    End If
#End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("60")> _
        Public Property BackgroundGridQueryTimeoutSec() As Integer
            Get
                Return CType(Me("BackgroundGridQueryTimeoutSec"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("BackgroundGridQueryTimeoutSec") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property DbLocationMode() As Integer
            Get
                Return CType(Me("DbLocationMode"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("DbLocationMode") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("60")> _
        Public Property OutlookSyncCalendarBack() As Integer
            Get
                Return CType(Me("OutlookSyncCalendarBack"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("OutlookSyncCalendarBack") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("60")> _
        Public Property OutlookSyncCalendarForward() As Integer
            Get
                Return CType(Me("OutlookSyncCalendarForward"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("OutlookSyncCalendarForward") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("60")> _
        Public Property OutlookSyncTaskBack() As Integer
            Get
                Return CType(Me("OutlookSyncTaskBack"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("OutlookSyncTaskBack") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("60")> _
        Public Property OutlookSyncTaskForward() As Integer
            Get
                Return CType(Me("OutlookSyncTaskForward"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("OutlookSyncTaskForward") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property SyncAuto() As Boolean
            Get
                Return CType(Me("SyncAuto"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("SyncAuto") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("30")> _
        Public Property SyncAutoInterval() As Integer
            Get
                Return CType(Me("SyncAutoInterval"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("SyncAutoInterval") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property SyncBack() As Boolean
            Get
                Return CType(Me("SyncBack"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("SyncBack") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property SyncBackProgress() As Boolean
            Get
                Return CType(Me("SyncBackProgress"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("SyncBackProgress") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property SyncOnClose() As Boolean
            Get
                Return CType(Me("SyncOnClose"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("SyncOnClose") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property SyncStatistic() As Boolean
            Get
                Return CType(Me("SyncStatistic"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("SyncStatistic") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("00:00:00")> _
        Public Property WorkDayStarts() As Global.System.TimeSpan
            Get
                Return CType(Me("WorkDayStarts"), Global.System.TimeSpan)
            End Get
            Set(ByVal value As Global.System.TimeSpan)
                Me("WorkDayStarts") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("00:00:00")> _
        Public Property WorkDayEnds() As Global.System.TimeSpan
            Get
                Return CType(Me("WorkDayEnds"), Global.System.TimeSpan)
            End Get
            Set(ByVal value As Global.System.TimeSpan)
                Me("WorkDayEnds") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("00:00:00")> _
        Public Property WorkMeetingDuration() As Global.System.TimeSpan
            Get
                Return CType(Me("WorkMeetingDuration"), Global.System.TimeSpan)
            End Get
            Set(ByVal value As Global.System.TimeSpan)
                Me("WorkMeetingDuration") = value
            End Set
        End Property
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString), _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=.\SQLEXPRESS;AttachDbFilename=D:\Users\Stan\AppData\Local\WellaBex\Databases\acmebeta.mdf;Integrated Security=True;User Instance=True")> _
        Public ReadOnly Property D__Users_Stan_AppData_Local_WellaBex_Databases_acmebeta_mdfConnectionString() As String
            Get
                Return CType(Me("D__Users_Stan_AppData_Local_WellaBex_Databases_acmebeta_mdfConnectionString"), String)
            End Get
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.WellaBex.BusinessLayer.My.MySettings
            Get
                Return Global.WellaBex.BusinessLayer.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
