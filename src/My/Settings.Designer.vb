Option Strict On
Option Explicit On


Namespace My

    '''<summary>
    '''  The user-scoped defaults that subLoadFormDefaults reads and subSaveFormDefaults writes.
    '''</summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property VideoCodec() As Integer
            Get
                Return CType(Me("VideoCodec"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("VideoCodec") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("75")> _
        Public Property VideoQuality() As Decimal
            Get
                Return CType(Me("VideoQuality"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("VideoQuality") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property AutoScale() As Boolean
            Get
                Return CType(Me("AutoScale"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("AutoScale") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("4")> _
        Public Property TVResolution() As Integer
            Get
                Return CType(Me("TVResolution"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("TVResolution") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property OutputSize() As Integer
            Get
                Return CType(Me("OutputSize"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("OutputSize") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("75")> _
        Public Property AudioQuality() As Decimal
            Get
                Return CType(Me("AudioQuality"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("AudioQuality") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property AudioDownMix() As Boolean
            Get
                Return CType(Me("AudioDownMix"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("AudioDownMix") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property MoveEncodedFiles() As Boolean
            Get
                Return CType(Me("MoveEncodedFiles"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("MoveEncodedFiles") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property MoveEncodedFilesPath() As String
            Get
                Return CType(Me("MoveEncodedFilesPath"), String)
            End Get
            Set(ByVal value As String)
                Me("MoveEncodedFilesPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property MoveProcessedFiles() As Boolean
            Get
                Return CType(Me("MoveProcessedFiles"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("MoveProcessedFiles") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property MoveProcessedFilesPath() As String
            Get
                Return CType(Me("MoveProcessedFilesPath"), String)
            End Get
            Set(ByVal value As String)
                Me("MoveProcessedFilesPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property UseAviSynth() As Boolean
            Get
                Return CType(Me("UseAviSynth"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("UseAviSynth") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property EncodeSubtitles() As Boolean
            Get
                Return CType(Me("EncodeSubtitles"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("EncodeSubtitles") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.Encode360.My.MySettings
            Get
                Return Global.Encode360.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
