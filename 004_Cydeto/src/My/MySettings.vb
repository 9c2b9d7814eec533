'------------------------------------------------------------------------------
' My.Settings of Welnemex 3000, in the form the settings designer generates.
' The program reads five settings, all application-scoped web-service addresses
' (the Url of the SOAP clients in PersonalizationWS/ and com/belvitra/*/).
' They point at this machine: the local web-service stand-in serves them on
' 127.0.0.1:8740. An app.config <applicationSettings> section may override them.
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.0.0.0"),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' The single shared instance is wrapped by ApplicationSettingsBase.Synchronized, which
        ''' makes access to its values thread-safe. Default and My.Settings always hand out this
        ''' same object.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
        ''' <summary>
        ''' Set once the Shutdown handler has been attached, so later reads of Default do not attach
        ''' it again. It exists only in a Windows Forms build.
        ''' </summary>
        Private Shared addedHandler As Boolean

        ''' <summary>
        ''' Guards the check and set of addedHandler, so only one thread can attach the handler.
        ''' </summary>
        Private Shared addedHandlerLockObject As New Object

        ''' <summary>
        ''' Shutdown handler attached by Default. It saves only when the application is set to save
        ''' My.Settings on exit.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                ' All five properties here are application-scoped and read-only, so Save has none
                ' of them to write back.
                My.Settings.Save()
            End If
        End Sub
#End If
#End Region

        ''' <summary>
        ''' The first read of this property in a Windows Forms build also arranges the save at
        ''' shutdown. After that it only returns the shared instance.
        ''' </summary>
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
#If _MyType = "WindowsForms" Then
                ' This unlocked test skips the lock on every read once the handler is in place.
                If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        ' Tested again inside the lock. Two threads can both pass the outer test,
                        ' and without this check each would attach a handler, saving twice at
                        ' shutdown.
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            ' Set only after AddHandler, so any thread that sees True knows the
                            ' handler is already attached.
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property

        ''' <summary>Personalization service (PersonalizationWS.PersWS): user IDs and stored preferences.</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8740/PersonalizationWS/PersWS.asmx")>
        Public ReadOnly Property Welnemex_3000_PersonalizationWS_PersWS() As String
            Get
                ' Looks the value up by its key, which must match the property name exactly. If no
                ' configuration entry exists, the DefaultSettingValue above is returned. The
                ' Object result is cast to String.
                Return CType(Me("Welnemex_3000_PersonalizationWS_PersWS"), String)
            End Get
        End Property

        ''' <summary>MP3 service (com.belvitra.cltvar1.MP3Service): ComponentRequest.</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8740/mp3web/MP3Service.asmx")>
        Public ReadOnly Property Welnemex_3000_com_belvitra_cltvar1_MP3Service() As String
            Get
                ' Same lookup by key as the other addresses; renaming the property without
                ' renaming the key breaks the read.
                Return CType(Me("Welnemex_3000_com_belvitra_cltvar1_MP3Service"), String)
            End Get
        End Property

        ''' <summary>Universal library service (com.belvitra.UnivLibService.UnivLibWS): ReadUniversalLib, Set/RemoveNetProperties.</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8740/UnivLibService/UnivLibWS.asmx")>
        Public ReadOnly Property Welnemex_3000_com_belvitra_UnivLibService_UnivLibWS() As String
            Get
                ' Read-only at run time, so this address changes only through configuration, not
                ' code.
                Return CType(Me("Welnemex_3000_com_belvitra_UnivLibService_UnivLibWS"), String)
            End Get
        End Property

        ''' <summary>USB licence service (com.belvitra.usbserver.Service1): GetUBSData, UpdataUSBData(Ex).</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8740/usbserver/Service1.asmx")>
        Public ReadOnly Property Welnemex_3000_com_belvitra_usbserver_Service1() As String
            Get
                ' The key string here and the property name must stay identical.
                Return CType(Me("Welnemex_3000_com_belvitra_usbserver_Service1"), String)
            End Get
        End Property

        ''' <summary>Licence check-out service (com.belvitra.cltvar.Service1): LicenseCheckOut/CheckIn/Renew.</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8740/CLTLicense/Service1.asmx")>
        Public ReadOnly Property Welnemex_3000_com_belvitra_cltvar_Service1() As String
            Get
                ' Same keyed lookup; the default address is used when configuration gives none.
                Return CType(Me("Welnemex_3000_com_belvitra_cltvar_Service1"), String)
            End Get
        End Property
    End Class
End Namespace

Namespace My

    ''' <summary>
    ''' HideModuleName lets callers write My.Settings instead of naming this module.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.Cydeto.My.MySettings
            Get
                ' Goes through Default rather than the field, so the first use of My.Settings also
                ' attaches the shutdown save.
                Return Global.Cydeto.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
