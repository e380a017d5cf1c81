Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "14.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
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
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property AgendaTemplate() As String
            Get
                Return CType(Me("AgendaTemplate"),String)
            End Get
            Set
                Me("AgendaTemplate") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2016-12-01")>  _
        Public Property yin() As String
            Get
                Return CType(Me("yin"),String)
            End Get
            Set
                Me("yin") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("new")>  _
        Public Property nextonlinecheck() As String
            Get
                Return CType(Me("nextonlinecheck"),String)
            End Get
            Set
                Me("nextonlinecheck") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property expirationwarning() As Boolean
            Get
                Return CType(Me("expirationwarning"),Boolean)
            End Get
            Set
                Me("expirationwarning") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property expiredwarning() As Boolean
            Get
                Return CType(Me("expiredwarning"),Boolean)
            End Get
            Set
                Me("expiredwarning") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("empty")>  _
        Public Property people1() As String
            Get
                Return CType(Me("people1"),String)
            End Get
            Set
                Me("people1") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("empty")>  _
        Public Property people2() As String
            Get
                Return CType(Me("people2"),String)
            End Get
            Set
                Me("people2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("empty")>  _
        Public Property people3() As String
            Get
                Return CType(Me("people3"),String)
            End Get
            Set
                Me("people3") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("empty")>  _
        Public Property people4() As String
            Get
                Return CType(Me("people4"),String)
            End Get
            Set
                Me("people4") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("empty")>  _
        Public Property people5() As String
            Get
                Return CType(Me("people5"),String)
            End Get
            Set
                Me("people5") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("empty")>  _
        Public Property rooms1() As String
            Get
                Return CType(Me("rooms1"),String)
            End Get
            Set
                Me("rooms1") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("empty")>  _
        Public Property rooms2() As String
            Get
                Return CType(Me("rooms2"),String)
            End Get
            Set
                Me("rooms2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("empty")>  _
        Public Property rooms3() As String
            Get
                Return CType(Me("rooms3"),String)
            End Get
            Set
                Me("rooms3") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("empty")>  _
        Public Property rooms4() As String
            Get
                Return CType(Me("rooms4"),String)
            End Get
            Set
                Me("rooms4") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("empty")>  _
        Public Property rooms5() As String
            Get
                Return CType(Me("rooms5"),String)
            End Get
            Set
                Me("rooms5") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("empty")>  _
        Public Property defaultteam() As String
            Get
                Return CType(Me("defaultteam"),String)
            End Get
            Set
                Me("defaultteam") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("empty")>  _
        Public Property defaultroomgroup() As String
            Get
                Return CType(Me("defaultroomgroup"),String)
            End Get
            Set
                Me("defaultroomgroup") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property OriginalTemplates() As String
            Get
                Return CType(Me("OriginalTemplates"),String)
            End Get
            Set
                Me("OriginalTemplates") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property sharepoint_url() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("sharepoint_url"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("sharepoint_url") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property sharepoint_user() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("sharepoint_user"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("sharepoint_user") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property sharepoint_pwd() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("sharepoint_pwd"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("sharepoint_pwd") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("-6")>  _
        Public Property meetingsummaryback() As Integer
            Get
                Return CType(Me("meetingsummaryback"),Integer)
            End Get
            Set
                Me("meetingsummaryback") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("7")>  _
        Public Property meetingsummaryforward() As Integer
            Get
                Return CType(Me("meetingsummaryforward"),Integer)
            End Get
            Set
                Me("meetingsummaryforward") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property attachmentwarning() As Boolean
            Get
                Return CType(Me("attachmentwarning"),Boolean)
            End Get
            Set
                Me("attachmentwarning") = value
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
        Friend ReadOnly Property Settings() As Global.CalmeDor.My.MySettings
            Get
                Return Global.CalmeDor.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
