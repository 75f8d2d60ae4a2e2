' Holds read-only, application-scoped settings: country captions, pipe-separated lists of country
' name variants, and two configuration file names. All of them are served from one shared,
' synchronized MySettings instance that My.Settings returns. In a Windows Forms build, the first
' read of Default attaches a shutdown handler that saves settings if the application is set to
' save on exit. Each property looks up its value by key through the ApplicationSettingsBase
' indexer and falls back to the default given in its attribute.
Option Strict On
Option Explicit On

Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        ''' <summary>
        ''' Wrapping the instance in Synchronized makes access through the base class thread-safe.
        ''' It is created once, when the class is first used, and every caller shares it.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    ''' <summary>
    ''' This flag becomes True once the shutdown handler is attached, so Default never adds the
    ''' handler a second time.
    ''' </summary>
    Private Shared addedHandler As Boolean

    ''' <summary>
    ''' This lock object guards the attach step, so two threads reading Default at the same moment
    ''' cannot both add the handler.
    ''' </summary>
    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        ' Nothing is saved unless the application's save-on-exit option is on.
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               ' This is a double-checked lock. The outer test avoids taking the lock on every
               ' read, and the inner test stops a second thread that was waiting on the lock from
               ' attaching the handler after the first thread already did.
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
        
        ''' <summary>
        ''' As an application-scoped setting, its value comes from configuration and cannot be set
        ''' through this class; the attribute's default applies when no value is configured.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("GBR - United Kingdom")>  _
        Public ReadOnly Property CountryUKCaption() As String
            Get
                ' The indexer returns Object, and Option Strict requires this explicit cast to
                ' String.
                Return CType(Me("CountryUKCaption"),String)
            End Get
        End Property
        
        ''' <summary>
        ''' All the UK names sit in one string, separated by '|'; splitting on '|' yields items such
        ''' as UK, G.B. and Scotland.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("|UK|U.K.|GB|G.B.|United Kingdom|Great Britain|Scotland|Wales|England|Northern Ir"& _ 
            "eland|N. Ireland")>  _
        Public ReadOnly Property CountryUKVariants() As String
            Get
                Return CType(Me("CountryUKVariants"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("USA - United States")>  _
        Public ReadOnly Property CountryUSCaption() As String
            Get
                Return CType(Me("CountryUSCaption"),String)
            End Get
        End Property
        
        ''' <summary>
        ''' The US names use the same '|' separated form, for example US, U.S.A. and America.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("US|U.S.|USA|U.S.A.|United States|United States of America|America")>  _
        Public ReadOnly Property CountryUSVariants() As String
            Get
                Return CType(Me("CountryUSVariants"),String)
            End Get
        End Property
        
        ''' <summary>
        ''' The two file name settings are read by key in the same way as the country settings
        ''' above.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public ReadOnly Property ConfigFileNameMain() As String
            Get
                Return CType(Me("ConfigFileNameMain"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public ReadOnly Property ConfigFileNameDoc() As String
            Get
                Return CType(Me("ConfigFileNameDoc"),String)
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
        Friend ReadOnly Property Settings() As Global.TalsaTo_Create_Customer_Wizard.My.MySettings
            Get
                ' Going through Default means the first access via My.Settings also attaches the
                ' shutdown save handler in Windows Forms builds.
                Return Global.TalsaTo_Create_Customer_Wizard.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
