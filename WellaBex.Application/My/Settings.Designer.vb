Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "12.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Public ReadOnly Property AutoListContactsResolved() As Boolean
            Get
                If Not EnableAutoList OrElse Not AutoListContacts Then
                    Return False
                End If
                Return True
            End Get
        End Property
        
        Public ReadOnly Property AutoListAccountsResolved() As Boolean
            Get
                If Not EnableAutoList OrElse Not AutoListAccounts Then
                    Return False
                End If
                Return True
            End Get
        End Property
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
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
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider))>  _
        Public Property MainFormLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("MainFormLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("MainFormLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider))>  _
        Public Property MainFormStyleColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("MainFormStyleColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("MainFormStyleColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider))>  _
        Public Property MainFormStyleScheme() As Integer
            Get
                Return CType(Me("MainFormStyleScheme"),Integer)
            End Get
            Set
                Me("MainFormStyleScheme") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider))>  _
        Public Property MainFormWindowState() As Integer
            Get
                Return CType(Me("MainFormWindowState"),Integer)
            End Get
            Set
                Me("MainFormWindowState") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider))>  _
        Public Property MainFormCurrentFolder() As String
            Get
                Return CType(Me("MainFormCurrentFolder"),String)
            End Get
            Set
                Me("MainFormCurrentFolder") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property MainFormStatusBar() As Boolean
            Get
                Return CType(Me("MainFormStatusBar"),Boolean)
            End Get
            Set
                Me("MainFormStatusBar") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property MainFormNavigationPanel() As Boolean
            Get
                Return CType(Me("MainFormNavigationPanel"),Boolean)
            End Get
            Set
                Me("MainFormNavigationPanel") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider))>  _
        Public Property MainFormSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("MainFormSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("MainFormSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property MyCompany() As String
            Get
                Return CType(Me("MyCompany"),String)
            End Get
            Set
                Me("MyCompany") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property MyName() As String
            Get
                Return CType(Me("MyName"),String)
            End Get
            Set
                Me("MyName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property MyAddress() As String
            Get
                Return CType(Me("MyAddress"),String)
            End Get
            Set
                Me("MyAddress") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property MyPhone() As String
            Get
                Return CType(Me("MyPhone"),String)
            End Get
            Set
                Me("MyPhone") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property MyEmail() As String
            Get
                Return CType(Me("MyEmail"),String)
            End Get
            Set
                Me("MyEmail") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("750, 500")>  _
        Public Property QuoteFormSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("QuoteFormSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("QuoteFormSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("781, 494")>  _
        Public Property ManageProductsSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("ManageProductsSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("ManageProductsSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("750, 520")>  _
        Public Property AccountFormSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("AccountFormSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("AccountFormSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("750, 520")>  _
        Public Property ContactFormSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("ContactFormSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("ContactFormSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("750, 500")>  _
        Public Property OpportFormSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("OpportFormSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("OpportFormSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("750, 500")>  _
        Public Property TaskFormSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("TaskFormSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("TaskFormSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property MyAddress2() As String
            Get
                Return CType(Me("MyAddress2"),String)
            End Get
            Set
                Me("MyAddress2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property MyCity() As String
            Get
                Return CType(Me("MyCity"),String)
            End Get
            Set
                Me("MyCity") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property MyState() As String
            Get
                Return CType(Me("MyState"),String)
            End Get
            Set
                Me("MyState") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property MyZip() As String
            Get
                Return CType(Me("MyZip"),String)
            End Get
            Set
                Me("MyZip") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property AutoListAccounts() As Boolean
            Get
                Return CType(Me("AutoListAccounts"),Boolean)
            End Get
            Set
                Me("AutoListAccounts") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property AutoListContacts() As Boolean
            Get
                Return CType(Me("AutoListContacts"),Boolean)
            End Get
            Set
                Me("AutoListContacts") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ImportNewContactsFromOutlook() As Boolean
            Get
                Return CType(Me("ImportNewContactsFromOutlook"),Boolean)
            End Get
            Set
                Me("ImportNewContactsFromOutlook") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property LastUsedDatabase() As String
            Get
                Return CType(Me("LastUsedDatabase"),String)
            End Get
            Set
                Me("LastUsedDatabase") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ImportNewTasksFromOutlook() As Boolean
            Get
                Return CType(Me("ImportNewTasksFromOutlook"),Boolean)
            End Get
            Set
                Me("ImportNewTasksFromOutlook") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ImportNewMeetingsFromOutlook() As Boolean
            Get
                Return CType(Me("ImportNewMeetingsFromOutlook"),Boolean)
            End Get
            Set
                Me("ImportNewMeetingsFromOutlook") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ExportNewContactsToOutlook() As Boolean
            Get
                Return CType(Me("ExportNewContactsToOutlook"),Boolean)
            End Get
            Set
                Me("ExportNewContactsToOutlook") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ExportNewTasksToOutlook() As Boolean
            Get
                Return CType(Me("ExportNewTasksToOutlook"),Boolean)
            End Get
            Set
                Me("ExportNewTasksToOutlook") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ExportNewMeetingsToOutlook() As Boolean
            Get
                Return CType(Me("ExportNewMeetingsToOutlook"),Boolean)
            End Get
            Set
                Me("ExportNewMeetingsToOutlook") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("New Task from WellaBex: _SUBJECT_ ")>  _
        Public Property SendAssigneeEmailSubjectTemplateDefault() As String
            Get
                Return CType(Me("SendAssigneeEmailSubjectTemplateDefault"),String)
            End Get
            Set
                Me("SendAssigneeEmailSubjectTemplateDefault") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Subject: _SUBJECT_ <br>"& _ 
            Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"Priority: _PRIORITY_<br>"& _ 
            Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"Activity: _ACTIVITYTYPE_<br>"& _ 
            Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"Account: _ACCOUNTNAME_<br>"& _ 
            Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"Contact: _CONTACTNAME_<br>"& _ 
            Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"Starts: _START_<br>"& _ 
            Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"Duration: _DURATION_<br>"& _ 
            Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"Ends: _END_<br>"& _ 
            Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"Location: _LOCATION_<br>"& _ 
            Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"Phone: _PHONE_<br>"& _ 
            Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"Email: _EMAIL_<br>"& _ 
            Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"Notes: <br>"& _ 
            Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"_NOTES_")>  _
        Public Property SendAssigneeEmailHtmlTemplateDefault() As String
            Get
                Return CType(Me("SendAssigneeEmailHtmlTemplateDefault"),String)
            End Get
            Set
                Me("SendAssigneeEmailHtmlTemplateDefault") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property EnableAutoList() As Boolean
            Get
                Return CType(Me("EnableAutoList"),Boolean)
            End Get
            Set
                Me("EnableAutoList") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property UseStatusCallbackFromQueries() As Boolean
            Get
                Return CType(Me("UseStatusCallbackFromQueries"),Boolean)
            End Get
            Set
                Me("UseStatusCallbackFromQueries") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property ErrorContactInformation() As String
            Get
                Return CType(Me("ErrorContactInformation"),String)
            End Get
            Set
                Me("ErrorContactInformation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property MatchContactsOnNames() As Boolean
            Get
                Return CType(Me("MatchContactsOnNames"),Boolean)
            End Get
            Set
                Me("MatchContactsOnNames") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ImportSkipRowsOnNoContact() As Boolean
            Get
                Return CType(Me("ImportSkipRowsOnNoContact"),Boolean)
            End Get
            Set
                Me("ImportSkipRowsOnNoContact") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SyncUploadOnly() As Boolean
            Get
                Return CType(Me("SyncUploadOnly"),Boolean)
            End Get
            Set
                Me("SyncUploadOnly") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property UserEmailSignature() As String
            Get
                Return CType(Me("UserEmailSignature"),String)
            End Get
            Set
                Me("UserEmailSignature") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property FromOutlookDeleteContacts() As Boolean
            Get
                Return CType(Me("FromOutlookDeleteContacts"),Boolean)
            End Get
            Set
                Me("FromOutlookDeleteContacts") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property FromOutlookDeleteTasks() As Boolean
            Get
                Return CType(Me("FromOutlookDeleteTasks"),Boolean)
            End Get
            Set
                Me("FromOutlookDeleteTasks") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property FromOutlookDeleteMeetings() As Boolean
            Get
                Return CType(Me("FromOutlookDeleteMeetings"),Boolean)
            End Get
            Set
                Me("FromOutlookDeleteMeetings") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ToOutlookDeleteContacts() As Boolean
            Get
                Return CType(Me("ToOutlookDeleteContacts"),Boolean)
            End Get
            Set
                Me("ToOutlookDeleteContacts") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ToOutlookDeleteTasks() As Boolean
            Get
                Return CType(Me("ToOutlookDeleteTasks"),Boolean)
            End Get
            Set
                Me("ToOutlookDeleteTasks") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ToOutlookDeleteMeetings() As Boolean
            Get
                Return CType(Me("ToOutlookDeleteMeetings"),Boolean)
            End Get
            Set
                Me("ToOutlookDeleteMeetings") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property InternalVersion() As Integer
            Get
                Return CType(Me("InternalVersion"),Integer)
            End Get
            Set
                Me("InternalVersion") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ReloadFolderAfterEdit() As Boolean
            Get
                Return CType(Me("ReloadFolderAfterEdit"),Boolean)
            End Get
            Set
                Me("ReloadFolderAfterEdit") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SyncConflictServerWins() As Boolean
            Get
                Return CType(Me("SyncConflictServerWins"),Boolean)
            End Get
            Set
                Me("SyncConflictServerWins") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property LiveUploadAttachments() As Boolean
            Get
                Return CType(Me("LiveUploadAttachments"),Boolean)
            End Get
            Set
                Me("LiveUploadAttachments") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OulookSyncAutoStart() As Boolean
            Get
                Return CType(Me("OulookSyncAutoStart"),Boolean)
            End Get
            Set
                Me("OulookSyncAutoStart") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2000-01-01")>  _
        Public Property OutlookSyncLastTime() As Date
            Get
                Return CType(Me("OutlookSyncLastTime"),Date)
            End Get
            Set
                Me("OutlookSyncLastTime") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("60")>  _
        Public Property OutlookSyncIntervalMin() As Decimal
            Get
                Return CType(Me("OutlookSyncIntervalMin"),Decimal)
            End Get
            Set
                Me("OutlookSyncIntervalMin") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property PdfExportAutoCreateAccountSubfolders() As Boolean
            Get
                Return CType(Me("PdfExportAutoCreateAccountSubfolders"),Boolean)
            End Get
            Set
                Me("PdfExportAutoCreateAccountSubfolders") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property PdfExportBaseFolder() As String
            Get
                Return CType(Me("PdfExportBaseFolder"),String)
            End Get
            Set
                Me("PdfExportBaseFolder") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property FromOutlookUpdateContacts() As Boolean
            Get
                Return CType(Me("FromOutlookUpdateContacts"),Boolean)
            End Get
            Set
                Me("FromOutlookUpdateContacts") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property FromOutlookUpdateTasks() As Boolean
            Get
                Return CType(Me("FromOutlookUpdateTasks"),Boolean)
            End Get
            Set
                Me("FromOutlookUpdateTasks") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property FromOutlookUpdateMeetings() As Boolean
            Get
                Return CType(Me("FromOutlookUpdateMeetings"),Boolean)
            End Get
            Set
                Me("FromOutlookUpdateMeetings") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ToOutlookUpdateContacts() As Boolean
            Get
                Return CType(Me("ToOutlookUpdateContacts"),Boolean)
            End Get
            Set
                Me("ToOutlookUpdateContacts") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ToOutlookUpdateTasks() As Boolean
            Get
                Return CType(Me("ToOutlookUpdateTasks"),Boolean)
            End Get
            Set
                Me("ToOutlookUpdateTasks") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ToOutlookUpdateMeetings() As Boolean
            Get
                Return CType(Me("ToOutlookUpdateMeetings"),Boolean)
            End Get
            Set
                Me("ToOutlookUpdateMeetings") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("500")>  _
        Public Property GeocodingMaxDistance() As Integer
            Get
                Return CType(Me("GeocodingMaxDistance"),Integer)
            End Get
            Set
                Me("GeocodingMaxDistance") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property GeocodingMaxDistanceUnit() As Integer
            Get
                Return CType(Me("GeocodingMaxDistanceUnit"),Integer)
            End Get
            Set
                Me("GeocodingMaxDistanceUnit") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("9")>  _
        Public Property GeocodingMaxResults() As Integer
            Get
                Return CType(Me("GeocodingMaxResults"),Integer)
            End Get
            Set
                Me("GeocodingMaxResults") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property GeocodingShowCenterByAddress() As Boolean
            Get
                Return CType(Me("GeocodingShowCenterByAddress"),Boolean)
            End Get
            Set
                Me("GeocodingShowCenterByAddress") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property GeocodingShowFilterByDistance() As Boolean
            Get
                Return CType(Me("GeocodingShowFilterByDistance"),Boolean)
            End Get
            Set
                Me("GeocodingShowFilterByDistance") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property GeocodingShowCentralAddress() As String
            Get
                Return CType(Me("GeocodingShowCentralAddress"),String)
            End Get
            Set
                Me("GeocodingShowCentralAddress") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("7")>  _
        Public Property OutlookSyncCalendarBack() As Integer
            Get
                Return CType(Me("OutlookSyncCalendarBack"),Integer)
            End Get
            Set
                Me("OutlookSyncCalendarBack") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("30")>  _
        Public Property OutlookSyncCalendarForward() As Integer
            Get
                Return CType(Me("OutlookSyncCalendarForward"),Integer)
            End Get
            Set
                Me("OutlookSyncCalendarForward") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OutlookSyncDedupContactsByEmail() As Boolean
            Get
                Return CType(Me("OutlookSyncDedupContactsByEmail"),Boolean)
            End Get
            Set
                Me("OutlookSyncDedupContactsByEmail") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OutlookSyncDedupContactsByName() As Boolean
            Get
                Return CType(Me("OutlookSyncDedupContactsByName"),Boolean)
            End Get
            Set
                Me("OutlookSyncDedupContactsByName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ViewInactiveUsers() As Boolean
            Get
                Return CType(Me("ViewInactiveUsers"),Boolean)
            End Get
            Set
                Me("ViewInactiveUsers") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property OutlookSyncOverwriteContactFileAs() As Boolean
            Get
                Return CType(Me("OutlookSyncOverwriteContactFileAs"),Boolean)
            End Get
            Set
                Me("OutlookSyncOverwriteContactFileAs") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property MirrorMeetingsFromOutlook() As Boolean
            Get
                Return CType(Me("MirrorMeetingsFromOutlook"),Boolean)
            End Get
            Set
                Me("MirrorMeetingsFromOutlook") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property SendAssigneeEmailSubjectTemplate() As String
            Get
                Return CType(Me("SendAssigneeEmailSubjectTemplate"),String)
            End Get
            Set
                Me("SendAssigneeEmailSubjectTemplate") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property SendAssigneeEmailHtmlTemplate() As String
            Get
                Return CType(Me("SendAssigneeEmailHtmlTemplate"),String)
            End Get
            Set
                Me("SendAssigneeEmailHtmlTemplate") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property EnableLiveSearchMode() As Integer
            Get
                Return CType(Me("EnableLiveSearchMode"),Integer)
            End Get
            Set
                Me("EnableLiveSearchMode") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property EnableLiveSearchDelayMs() As Integer
            Get
                Return CType(Me("EnableLiveSearchDelayMs"),Integer)
            End Get
            Set
                Me("EnableLiveSearchDelayMs") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OutlookSyncUseGoogle() As Boolean
            Get
                Return CType(Me("OutlookSyncUseGoogle"),Boolean)
            End Get
            Set
                Me("OutlookSyncUseGoogle") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OutlookSyncAutoClose() As Boolean
            Get
                Return CType(Me("OutlookSyncAutoClose"),Boolean)
            End Get
            Set
                Me("OutlookSyncAutoClose") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property LogFirstChanceExceptions() As Boolean
            Get
                Return CType(Me("LogFirstChanceExceptions"),Boolean)
            End Get
            Set
                Me("LogFirstChanceExceptions") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property UiCulture() As String
            Get
                Return CType(Me("UiCulture"),String)
            End Get
            Set
                Me("UiCulture") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://crmserver.example/app")>  _
        Public Property DefaultServerUrl() As String
            Get
                Return CType(Me("DefaultServerUrl"),String)
            End Get
            Set
                Me("DefaultServerUrl") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OutlookSyncAnchorUse() As Boolean
            Get
                Return CType(Me("OutlookSyncAnchorUse"),Boolean)
            End Get
            Set
                Me("OutlookSyncAnchorUse") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1900-01-01")>  _
        Public Property OutlookSyncAnchorValue() As Date
            Get
                Return CType(Me("OutlookSyncAnchorValue"),Date)
            End Get
            Set
                Me("OutlookSyncAnchorValue") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property SendQuotationEmailSubjectMask() As String
            Get
                Return CType(Me("SendQuotationEmailSubjectMask"),String)
            End Get
            Set
                Me("SendQuotationEmailSubjectMask") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("5000")>  _
        Public Property AutoSearchWhileTypeThreshold() As Integer
            Get
                Return CType(Me("AutoSearchWhileTypeThreshold"),Integer)
            End Get
            Set
                Me("AutoSearchWhileTypeThreshold") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1000")>  _
        Public Property AutoSearchWhenAddNewThreshold() As Integer
            Get
                Return CType(Me("AutoSearchWhenAddNewThreshold"),Integer)
            End Get
            Set
                Me("AutoSearchWhenAddNewThreshold") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OpenContactAfterLeadConversion() As Boolean
            Get
                Return CType(Me("OpenContactAfterLeadConversion"),Boolean)
            End Get
            Set
                Me("OpenContactAfterLeadConversion") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property RecordActivityAttachments() As Boolean
            Get
                Return CType(Me("RecordActivityAttachments"),Boolean)
            End Get
            Set
                Me("RecordActivityAttachments") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property RecordActivityMainAttachment() As Boolean
            Get
                Return CType(Me("RecordActivityMainAttachment"),Boolean)
            End Get
            Set
                Me("RecordActivityMainAttachment") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ShowCondensedDetailFields() As Boolean
            Get
                Return CType(Me("ShowCondensedDetailFields"),Boolean)
            End Get
            Set
                Me("ShowCondensedDetailFields") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property UseSynchronizationRouter() As Boolean
            Get
                Return CType(Me("UseSynchronizationRouter"),Boolean)
            End Get
            Set
                Me("UseSynchronizationRouter") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property UseCondensedDetailFields() As Boolean
            Get
                Return CType(Me("UseCondensedDetailFields"),Boolean)
            End Get
            Set
                Me("UseCondensedDetailFields") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property InAsyncUpload() As Boolean
            Get
                Return CType(Me("InAsyncUpload"),Boolean)
            End Get
            Set
                Me("InAsyncUpload") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.WellaBex.Windows.ClarityBizLayerSettingsProvider)),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property SendAssigneeEmailTextTemplate() As String
            Get
                Return CType(Me("SendAssigneeEmailTextTemplate"),String)
            End Get
            Set
                Me("SendAssigneeEmailTextTemplate") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.WellaBex.Application.My.MySettings
            Get
                Return Global.WellaBex.Application.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
