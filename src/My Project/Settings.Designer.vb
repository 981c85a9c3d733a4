Namespace My

    ' The program's saved options, user scope: language, theme, board, COM port, icon size, M91
    ' delay, STM protection and the last file opened.
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property LinguaPC() As Integer
            Get
                Return CType(Me("LinguaPC"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("LinguaPC") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Tema() As Integer
            Get
                Return CType(Me("Tema"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Tema") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Microprocessore() As Integer
            Get
                Return CType(Me("Microprocessore"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Microprocessore") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property PortaComPC() As Integer
            Get
                Return CType(Me("PortaComPC"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("PortaComPC") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property Icone() As Integer
            Get
                Return CType(Me("Icone"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Icone") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property RitardoM91() As Integer
            Get
                Return CType(Me("RitardoM91"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("RitardoM91") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property ProtezioneSTM() As Integer
            Get
                Return CType(Me("ProtezioneSTM"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("ProtezioneSTM") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property DirectoryApri() As String
            Get
                Return CType(Me("DirectoryApri"), String)
            End Get
            Set(ByVal value As String)
                Me("DirectoryApri") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.CyriRia.My.MySettings
            Get
                Return Global.CyriRia.My.MySettings.Default
            End Get
        End Property
    End Module

End Namespace
