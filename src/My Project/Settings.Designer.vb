' The user settings of Settings.settings, kept by hand in the form its designer writes.
Namespace My

  Partial Friend NotInheritable Class MySettings
    Inherits Global.System.Configuration.ApplicationSettingsBase

    Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

    Public Shared ReadOnly Property [Default]() As MySettings
      Get
        Return defaultInstance
      End Get
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property gameManager() As String
      Get
        Return CType(Me("gameManager"), String)
      End Get
      Set(ByVal value As String)
        Me("gameManager") = value
      End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property targetLocation() As String
      Get
        Return CType(Me("targetLocation"), String)
      End Get
      Set(ByVal value As String)
        Me("targetLocation") = value
      End Set
    End Property

  End Class

  <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
  Friend Module MySettingsProperty

    Friend ReadOnly Property Settings() As Global.Abzu.My.MySettings
      Get
        Return Global.Abzu.My.MySettings.Default
      End Get
    End Property

  End Module

End Namespace
