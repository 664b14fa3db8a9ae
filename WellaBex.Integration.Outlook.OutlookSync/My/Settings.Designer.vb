Option Strict On
Option Explicit On


Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "11.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property DbServerApiKey() As String
            Get
                Return CType(Me("DbServerApiKey"), String)
            End Get
            Set(ByVal value As String)
                Me("DbServerApiKey") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property DbServerDbName() As String
            Get
                Return CType(Me("DbServerDbName"), String)
            End Get
            Set(ByVal value As String)
                Me("DbServerDbName") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property DbServerUrl() As String
            Get
                Return CType(Me("DbServerUrl"), String)
            End Get
            Set(ByVal value As String)
                Me("DbServerUrl") = value
            End Set
        End Property
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public ReadOnly Property DbServerUrlDefault() As String
            Get
                Return CType(Me("DbServerUrlDefault"), String)
            End Get
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ExportNewContactsToOutlook() As Boolean
            Get
                Return CType(Me("ExportNewContactsToOutlook"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ExportNewContactsToOutlook") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ExportNewMeetingsToOutlook() As Boolean
            Get
                Return CType(Me("ExportNewMeetingsToOutlook"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ExportNewMeetingsToOutlook") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ExportNewTasksToOutlook() As Boolean
            Get
                Return CType(Me("ExportNewTasksToOutlook"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ExportNewTasksToOutlook") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property FromOutlookDeleteContacts() As Boolean
            Get
                Return CType(Me("FromOutlookDeleteContacts"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("FromOutlookDeleteContacts") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property FromOutlookDeleteMeetings() As Boolean
            Get
                Return CType(Me("FromOutlookDeleteMeetings"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("FromOutlookDeleteMeetings") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property FromOutlookDeleteTasks() As Boolean
            Get
                Return CType(Me("FromOutlookDeleteTasks"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("FromOutlookDeleteTasks") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property FromOutlookUpdateContacts() As Boolean
            Get
                Return CType(Me("FromOutlookUpdateContacts"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("FromOutlookUpdateContacts") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property FromOutlookUpdateMeetings() As Boolean
            Get
                Return CType(Me("FromOutlookUpdateMeetings"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("FromOutlookUpdateMeetings") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property FromOutlookUpdateTasks() As Boolean
            Get
                Return CType(Me("FromOutlookUpdateTasks"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("FromOutlookUpdateTasks") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ImportNewContactsFromOutlook() As Boolean
            Get
                Return CType(Me("ImportNewContactsFromOutlook"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ImportNewContactsFromOutlook") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ImportNewMeetingsFromOutlook() As Boolean
            Get
                Return CType(Me("ImportNewMeetingsFromOutlook"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ImportNewMeetingsFromOutlook") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ImportNewTasksFromOutlook() As Boolean
            Get
                Return CType(Me("ImportNewTasksFromOutlook"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ImportNewTasksFromOutlook") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property MirrorMeetingsFromOutlook() As Boolean
            Get
                Return CType(Me("MirrorMeetingsFromOutlook"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("MirrorMeetingsFromOutlook") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property OulookSyncAutoStart() As Boolean
            Get
                Return CType(Me("OulookSyncAutoStart"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("OulookSyncAutoStart") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property OutlookSyncAnchorUse() As Boolean
            Get
                Return CType(Me("OutlookSyncAnchorUse"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("OutlookSyncAnchorUse") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("1900-01-01")> _
        Public Property OutlookSyncAnchorValue() As Date
            Get
                Return CType(Me("OutlookSyncAnchorValue"), Date)
            End Get
            Set(ByVal value As Date)
                Me("OutlookSyncAnchorValue") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property OutlookSyncAutoClose() As Boolean
            Get
                Return CType(Me("OutlookSyncAutoClose"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("OutlookSyncAutoClose") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("7")> _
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
         Global.System.Configuration.DefaultSettingValueAttribute("30")> _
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
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property OutlookSyncDedupContactsByEmail() As Boolean
            Get
                Return CType(Me("OutlookSyncDedupContactsByEmail"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("OutlookSyncDedupContactsByEmail") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property OutlookSyncDedupContactsByName() As Boolean
            Get
                Return CType(Me("OutlookSyncDedupContactsByName"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("OutlookSyncDedupContactsByName") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("60")> _
        Public Property OutlookSyncIntervalMin() As Integer
            Get
                Return CType(Me("OutlookSyncIntervalMin"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("OutlookSyncIntervalMin") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("2000-01-01")> _
        Public Property OutlookSyncLastTime() As Date
            Get
                Return CType(Me("OutlookSyncLastTime"), Date)
            End Get
            Set(ByVal value As Date)
                Me("OutlookSyncLastTime") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property OutlookSyncOverwriteContactFileAs() As Boolean
            Get
                Return CType(Me("OutlookSyncOverwriteContactFileAs"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("OutlookSyncOverwriteContactFileAs") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property OutlookSyncUseGoogle() As Boolean
            Get
                Return CType(Me("OutlookSyncUseGoogle"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("OutlookSyncUseGoogle") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ToOutlookDeleteContacts() As Boolean
            Get
                Return CType(Me("ToOutlookDeleteContacts"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ToOutlookDeleteContacts") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ToOutlookDeleteMeetings() As Boolean
            Get
                Return CType(Me("ToOutlookDeleteMeetings"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ToOutlookDeleteMeetings") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ToOutlookDeleteTasks() As Boolean
            Get
                Return CType(Me("ToOutlookDeleteTasks"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ToOutlookDeleteTasks") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ToOutlookUpdateContacts() As Boolean
            Get
                Return CType(Me("ToOutlookUpdateContacts"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ToOutlookUpdateContacts") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ToOutlookUpdateMeetings() As Boolean
            Get
                Return CType(Me("ToOutlookUpdateMeetings"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ToOutlookUpdateMeetings") = value
            End Set
        End Property
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ToOutlookUpdateTasks() As Boolean
            Get
                Return CType(Me("ToOutlookUpdateTasks"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ToOutlookUpdateTasks") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings
            Get
                Return Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
