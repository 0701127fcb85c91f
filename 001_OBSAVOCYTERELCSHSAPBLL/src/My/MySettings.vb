' Exposes the web-service URL settings through one shared settings object that reads each value by
' key from configuration, falling back to the attribute default. The SAPService constructor reads
' IGIService. Setting.WSSetting reads and writes the GR, GI, GT and OT entries using the same key
' strings, so renaming a key here means changing those strings too. The module at the end lets
' callers reach the instance as My.Settings.
Namespace My

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "11.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' Created once when the class is first used and wrapped with
        ''' ApplicationSettingsBase.Synchronized, so every caller shares one instance whose member
        ''' access is serialized across threads.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    ''' <summary>
    ''' Compiled only when _MyType is WindowsForms. addedHandler records whether the Shutdown
    ''' handler is attached, and the lock object guards that check.
    ''' </summary>
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        ' Saves on shutdown only when the application's SaveMySettingsOnExit option is on.
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region

        ''' <summary>
        ''' Returns the shared instance; in WindowsForms builds the first access also hooks
        ''' application shutdown.
        ''' </summary>
        Public Shared ReadOnly Property [Default]() As MySettings
            Get

#If _MyType = "WindowsForms" Then
               ' The unlocked test skips the lock after the first call. The second test inside the
               ' lock stops two threads that both passed the first test from adding the handler
               ' twice.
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
        ''' The SAPService constructor assigns this value to every new proxy, and BLL methods then
        ''' replace it with a process-specific URL.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:6642/SAPService.asmx")>  _
        Public ReadOnly Property OBSAVO_CYTEREL_CSH_SAPBLL_WRSAPService_IGIService() As String
            Get
                ' The indexer returns the configured value for this key, or the
                ' DefaultSettingValue when configuration has none.
                Return CType(Me("OBSAVO_CYTEREL_CSH_SAPBLL_WRSAPService_IGIService"),String)
            End Get
        End Property

        ''' <summary>
        ''' Its default is the text of an XML SerializableConnectionString document with the address
        ''' inside a ConnectionString element. Unless configuration supplies another value,
        ''' GetWSGRProcess returns that whole XML text.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<SerializableConnectionString xmlns:xsi=""http:/"& _ 
            "/www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSche"& _ 
            "ma"">"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  <Connec"& _ 
            "tionString>http://localhost/OBSAVO.CYTEREL.ICSH.WS/sapservice.asmx1</ConnectionString>"& _ 
            ""&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  <ProviderName />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"</Seriali"& _ 
            "zableConnectionString>")>  _
        Public ReadOnly Property OBSAVO_CYTEREL_CSH_SAPBLL_WRSAPService_GRProcess() As String
            Get
                Return CType(Me("OBSAVO_CYTEREL_CSH_SAPBLL_WRSAPService_GRProcess"),String)
            End Get
        End Property

        ''' <summary>
        ''' GI, GT and OT share the same default address; GTBLL and OTBLL hand the GT and OT values
        ''' to their proxies' Url.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost/OBSAVO.CYTEREL.ICSH.WS/sapservice.asmx1")>  _
        Public ReadOnly Property OBSAVO_CYTEREL_CSH_SAPBLL_WRSAPService_GIProcess() As String
            Get
                Return CType(Me("OBSAVO_CYTEREL_CSH_SAPBLL_WRSAPService_GIProcess"),String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost/OBSAVO.CYTEREL.ICSH.WS/sapservice.asmx1")>  _
        Public ReadOnly Property OBSAVO_CYTEREL_CSH_SAPBLL_WRSAPService_GTProcess() As String
            Get
                ' Setting.WSSetting reaches this entry through the string indexer under the same
                ' key, so a value set there at run time is also what this property returns.
                Return CType(Me("OBSAVO_CYTEREL_CSH_SAPBLL_WRSAPService_GTProcess"),String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost/OBSAVO.CYTEREL.ICSH.WS/sapservice.asmx1")>  _
        Public ReadOnly Property OBSAVO_CYTEREL_CSH_SAPBLL_WRSAPService_OTProcess() As String
            Get
                Return CType(Me("OBSAVO_CYTEREL_CSH_SAPBLL_WRSAPService_OTProcess"),String)
            End Get
        End Property
    End Class
End Namespace

Namespace My

    ''' <summary>
    ''' HideModuleName lets code write My.Settings without naming the module. The property forwards
    ''' to MySettings.Default, so it returns the same shared instance and, in WindowsForms builds,
    ''' triggers the shutdown hook.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty

        ''' <summary>
        ''' Every My.Settings access in Setting.WSSetting goes through this property.
        ''' </summary>
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.OBSAVO.CYTEREL.CSH.SAPBLL.My.MySettings
            Get
                Return Global.OBSAVO.CYTEREL.CSH.SAPBLL.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
