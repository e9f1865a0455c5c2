Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The program's strings (My Project/Resources.resx). Strings whose text nothing in the
    ''' program tells are empty.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("TorveVo.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property BtnStopExtract() As String
            Get
                Return ResourceManager.GetString("BtnStopExtract", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LicPopupStatusPleaseEnter() As String
            Get
                Return ResourceManager.GetString("LicPopupStatusPleaseEnter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MainCancelExtractConfirm() As String
            Get
                Return ResourceManager.GetString("MainCancelExtractConfirm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OptExtractModeDetail() As String
            Get
                Return ResourceManager.GetString("OptExtractModeDetail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OptExtractModeFast() As String
            Get
                Return ResourceManager.GetString("OptExtractModeFast", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rsAdd() As String
            Get
                Return ResourceManager.GetString("rsAdd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rsAddHelp1() As String
            Get
                Return ResourceManager.GetString("rsAddHelp1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rsAddHelp2() As String
            Get
                Return ResourceManager.GetString("rsAddHelp2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rsFileAdd() As String
            Get
                Return ResourceManager.GetString("rsFileAdd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rsHelpSampleAddCaption() As String
            Get
                Return ResourceManager.GetString("rsHelpSampleAddCaption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rsNote1() As String
            Get
                Return ResourceManager.GetString("rsNote1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rsNote2() As String
            Get
                Return ResourceManager.GetString("rsNote2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rsNote3() As String
            Get
                Return ResourceManager.GetString("rsNote3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rsNote4() As String
            Get
                Return ResourceManager.GetString("rsNote4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rsNote5() As String
            Get
                Return ResourceManager.GetString("rsNote5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rsNote6() As String
            Get
                Return ResourceManager.GetString("rsNote6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rsNote7() As String
            Get
                Return ResourceManager.GetString("rsNote7", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
