Namespace My

    ''' <summary>
    ''' The user settings that Form1 binds its distances to.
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
         Global.System.Configuration.DefaultSettingValueAttribute("250")>
        Public Property hanare() As String
            Get
                Return CType(Me("hanare"), String)
            End Get
            Set(ByVal value As String)
                Me("hanare") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("250")>
        Public Property hanare2() As String
            Get
                Return CType(Me("hanare2"), String)
            End Get
            Set(ByVal value As String)
                Me("hanare2") = value
            End Set
        End Property
    End Class

End Namespace
