Namespace My
    ''' <summary>
    ''' The add-in's user settings: the company, website and logo path last typed in frmAssign.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Public Shared ReadOnly Property [Default] As MySettings = CType(Synchronized(New MySettings()), MySettings)

        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("")>
        Public Property RegName As String
            Get
                Return CType(Me("RegName"), String)
            End Get
            Set
                Me("RegName") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("")>
        Public Property URL As String
            Get
                Return CType(Me("URL"), String)
            End Get
            Set
                Me("URL") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("")>
        Public Property ImagePath As String
            Get
                Return CType(Me("ImagePath"), String)
            End Get
            Set
                Me("ImagePath") = Value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings As MySettings
            Get
                Return MySettings.Default
            End Get
        End Property
    End Module
End Namespace
