Namespace My
    ' The program's user settings (My Project/Settings.settings), with their defaults.
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        ' Mono's settings provider saves a value that was never assigned as blank: assign each before saving.
        Private Sub MySettings_SettingsSaving(sender As Object, e As Global.System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each value As Global.System.Configuration.SettingsPropertyValue In Me.PropertyValues
                value.PropertyValue = value.PropertyValue
            Next
        End Sub

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property IsFirstStart() As String
            Get
                Return CType(Me("IsFirstStart"), String)
            End Get
            Set(ByVal value As String)
                Me("IsFirstStart") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Local_IP_Address() As String
            Get
                Return CType(Me("Local_IP_Address"), String)
            End Get
            Set(ByVal value As String)
                Me("Local_IP_Address") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Local_strHostName() As String
            Get
                Return CType(Me("Local_strHostName"), String)
            End Get
            Set(ByVal value As String)
                Me("Local_strHostName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Exteral_IP_Address() As String
            Get
                Return CType(Me("Exteral_IP_Address"), String)
            End Get
            Set(ByVal value As String)
                Me("Exteral_IP_Address") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Exteral_strHostName() As String
            Get
                Return CType(Me("Exteral_strHostName"), String)
            End Get
            Set(ByVal value As String)
                Me("Exteral_strHostName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("5433")>
        Public Property Receive_portNumberINT() As Integer
            Get
                Return CType(Me("Receive_portNumberINT"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Receive_portNumberINT") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("5433")>
        Public Property Receive_portNumberSTR() As String
            Get
                Return CType(Me("Receive_portNumberSTR"), String)
            End Get
            Set(ByVal value As String)
                Me("Receive_portNumberSTR") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("5432")>
        Public Property Send_portNumberINT() As Integer
            Get
                Return CType(Me("Send_portNumberINT"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("Send_portNumberINT") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("5432")>
        Public Property Send_portNumberSTR() As String
            Get
                Return CType(Me("Send_portNumberSTR"), String)
            End Get
            Set(ByVal value As String)
                Me("Send_portNumberSTR") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.TCP_Server.My.MySettings
            Get
                Return Global.TCP_Server.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
