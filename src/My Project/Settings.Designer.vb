Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Public Shared ReadOnly [Default] As MySettings = CType(Synchronized(New MySettings), MySettings)

        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("False")> _
        Public Property vacateHost() As Boolean
            Get
                Return CType(Me("vacateHost"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("vacateHost") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("")> _
        Public Property quickWritePath() As String
            Get
                Return CType(Me("quickWritePath"), String)
            End Get
            Set(ByVal value As String)
                Me("quickWritePath") = value
            End Set
        End Property
    End Class

    <HideModuleName()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As MySettings
            Get
                Return MySettings.Default
            End Get
        End Property
    End Module

End Namespace
