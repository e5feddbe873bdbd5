Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The program's settings. The update server and the host pinged by the network check are
    ''' settings, so they can point at any server (by default this machine).
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then My.Settings.Save()
        End Sub

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Static addedHandler As Boolean
                If Not addedHandler Then AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings : addedHandler = True
                Return defaultInstance
            End Get
        End Property

        ''' <summary>The list of updates (lines "&lt;NAME&gt;yyyymmdd&lt;").</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8765/bbupd.txt")>
        Public ReadOnly Property UpdateListUrl() As String
            Get
                Return CType(Me("UpdateListUrl"), String)
            End Get
        End Property

        ''' <summary>The folder the update packages NAME.zip are downloaded from.</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8765/upd/")>
        Public ReadOnly Property UpdatePackagesUrl() As String
            Get
                Return CType(Me("UpdatePackagesUrl"), String)
            End Get
        End Property

        ''' <summary>The host pinged when no network adapter reports a connection.</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("127.0.0.1")>
        Public ReadOnly Property PingHost() As String
            Get
                Return CType(Me("PingHost"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.BBloggerUpgrade.My.MySettings
            Get
                Return Global.BBloggerUpgrade.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
