Option Strict On
Option Explicit On


Namespace My

    ''' <summary>
    ''' The crop ratios offered by the crop tool, as comma-separated "w-h" or "w-h-name" items.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("640-480,800-600,1024-768,1280-720,1920-1080")>
        Public Property CropRatiosPixels() As String
            Get
                Return CType(Me("CropRatiosPixels"), String)
            End Get
            Set
                Me("CropRatiosPixels") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("4-6,5-7,8-10,11-14,2-3-Wallet")>
        Public Property CropRatiosInches() As String
            Get
                Return CType(Me("CropRatiosInches"), String)
            End Get
            Set
                Me("CropRatiosInches") = Value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.TelviNix.My.MySettings
            Get
                Return Global.TelviNix.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
