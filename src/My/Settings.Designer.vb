Option Strict On
Option Explicit On

Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' The elevation web service that frmBoreholes asks for the ground elevation of each borehole.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("http://ned.usgs.gov/epqs/pqs.php")>
        Public Property ElevationServiceUrl() As String
            Get
                Return CType(Me("ElevationServiceUrl"), String)
            End Get
            Set(ByVal value As String)
                Me("ElevationServiceUrl") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.VisLog.My.MySettings
            Get
                Return Global.VisLog.My.MySettings.Default
            End Get
        End Property
    End Module

End Namespace
