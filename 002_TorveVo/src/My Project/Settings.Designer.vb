Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The user settings of the program; the instance and its save on shutdown are in frmMain.ProxyList.vb.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Base address of the directory site that the searches read (frmMain.ScrapeAreas.vb).
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8765")> _
        Public Property DirectorySiteUrl() As String
            Get
                Return CType(Me("DirectorySiteUrl"), String)
            End Get
            Set(ByVal value As String)
                Me("DirectorySiteUrl") = value
            End Set
        End Property

        ''' <summary>
        ''' The keywords file imported last.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property LastKeywordsFile() As String
            Get
                Return CType(Me("LastKeywordsFile"), String)
            End Get
            Set(ByVal value As String)
                Me("LastKeywordsFile") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.TorveVo.My.MySettings
            Get
                Return Global.TorveVo.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
