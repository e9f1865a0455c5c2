Imports System.IO

Friend Enum APP_STARTUP_DEFAULT
    Full = 0
    Light = 1
End Enum

Friend Enum APP_SETTINGS_BOOLEAN
    [False] = 0
    [True] = 1
End Enum

Friend Enum APP_RUN_MODE
    Full = 0
    Light = 1
End Enum

''' <summary>
''' The program's settings file (ProxyEasy.ini beside the program, one "name=value" a line): the
''' configuration/update server (ServerData), the client-check servers and keywords, the proxy
''' judge and the options that the options dialog sets. It is read at start and written by
''' SaveAppSettings. The account and licence fields are not kept in it: they stay as an unregistered
''' copy has them, since no setting may pass a licence or account check.
''' </summary>
Friend Class AppSettings

    Public Const SETTINGS_FILE As String = "\ProxyEasy.ini"

    Public ServerData As String = String.Empty
    Public ClientCheckServer1Url As String = String.Empty
    Public ClientCheckServer2Url As String = String.Empty
    Public ClientCheckServer3Url As String = String.Empty
    Public ClientCheckServer4Url As String = String.Empty
    Public ClientCheckKeyword2 As String = String.Empty
    Public ClientCheckKeyword3 As String = String.Empty
    Public ClientCheckKeyword4 As String = String.Empty
    Public ProxyJudgeUrl As String = String.Empty
    Public IpCheckUrl1 As String = String.Empty
    Public IpCheckUrl2 As String = String.Empty
    Public AccountType As TYPE_GENERAL_ACCOUNT = TYPE_GENERAL_ACCOUNT.Account_Free
    Public LicenseMode As TYPE_LICENSE_MODE = TYPE_LICENSE_MODE.License_None
    Public LicenseStartDate As Date = Date.Today
    Public LicenseEndDate As Date = Date.Today
    Public SoftwareStartupMode As APP_STARTUP_DEFAULT = APP_STARTUP_DEFAULT.Full
    Public IsJudgeEnabled As APP_SETTINGS_BOOLEAN = APP_SETTINGS_BOOLEAN.True
    ''' <summary>
    ''' Options saved with the rest (name = value as the global it comes from).
    ''' </summary>
    Public Options As New Dictionary(Of String, String)

    Public FilePath As String = Application.StartupPath & SETTINGS_FILE

    Public Sub Load(Optional ByVal strPath As String = Nothing)
        If strPath Is Nothing Then strPath = FilePath
        If Not File.Exists(strPath) Then Exit Sub
        For Each strLine As String In File.ReadAllLines(strPath)
            Dim nPos As Integer = strLine.IndexOf("="c)
            If nPos <= 0 OrElse strLine.TrimStart.StartsWith(";") Then Continue For
            Dim strName As String = strLine.Substring(0, nPos).Trim
            Dim strValue As String = strLine.Substring(nPos + 1).Trim
            Select Case strName
                Case "ServerData" : ServerData = strValue
                Case "ClientCheckServer1Url" : ClientCheckServer1Url = strValue
                Case "ClientCheckServer2Url" : ClientCheckServer2Url = strValue
                Case "ClientCheckServer3Url" : ClientCheckServer3Url = strValue
                Case "ClientCheckServer4Url" : ClientCheckServer4Url = strValue
                Case "ClientCheckKeyword2" : ClientCheckKeyword2 = strValue
                Case "ClientCheckKeyword3" : ClientCheckKeyword3 = strValue
                Case "ClientCheckKeyword4" : ClientCheckKeyword4 = strValue
                Case "ProxyJudgeUrl" : ProxyJudgeUrl = strValue
                Case "IpCheckUrl1" : IpCheckUrl1 = strValue
                Case "IpCheckUrl2" : IpCheckUrl2 = strValue
                Case "SoftwareStartupMode" : SoftwareStartupMode = [Enum].Parse(GetType(APP_STARTUP_DEFAULT), strValue)
                Case "IsJudgeEnabled" : IsJudgeEnabled = [Enum].Parse(GetType(APP_SETTINGS_BOOLEAN), strValue)
                Case Else : Options(strName) = strValue
            End Select
        Next
    End Sub

    Public Sub Save()
        Dim oLines As New List(Of String)
        oLines.Add("ServerData=" & ServerData)
        oLines.Add("ClientCheckServer1Url=" & ClientCheckServer1Url)
        oLines.Add("ClientCheckServer2Url=" & ClientCheckServer2Url)
        oLines.Add("ClientCheckServer3Url=" & ClientCheckServer3Url)
        oLines.Add("ClientCheckServer4Url=" & ClientCheckServer4Url)
        oLines.Add("ClientCheckKeyword2=" & ClientCheckKeyword2)
        oLines.Add("ClientCheckKeyword3=" & ClientCheckKeyword3)
        oLines.Add("ClientCheckKeyword4=" & ClientCheckKeyword4)
        oLines.Add("ProxyJudgeUrl=" & ProxyJudgeUrl)
        oLines.Add("IpCheckUrl1=" & IpCheckUrl1)
        oLines.Add("IpCheckUrl2=" & IpCheckUrl2)
        oLines.Add("SoftwareStartupMode=" & SoftwareStartupMode.ToString)
        oLines.Add("IsJudgeEnabled=" & IsJudgeEnabled.ToString)
        For Each kvp As KeyValuePair(Of String, String) In Options
            oLines.Add(kvp.Key & "=" & kvp.Value)
        Next
        File.WriteAllLines(FilePath, oLines.ToArray)
    End Sub

    ''' <summary>
    ''' Checks the licence file in the start-up folder. No key scheme exists in this program, so a
    ''' licence file present is never valid: the copy runs unregistered.
    ''' </summary>
    Public Overridable Function ValidateLicense() As ApplicationError
        If Not File.Exists(Application.StartupPath & SYS_STR_LICENSE_FILE) Then
            Return ApplicationError.LICENSE_NOT_FOUND
        End If
        Return ApplicationError.LICENSE_INVALID
    End Function

End Class

''' <summary>
''' Licence state for the licence dialog: the id of this PC that a key would be bound to and the
''' kind of licence that the settings' licence check found.
''' </summary>
Friend Class clsLicense

    Public Function GetHardwareId() As String
        Dim ayHash() As Byte
        Using oMd5 As Security.Cryptography.MD5 = Security.Cryptography.MD5.Create()
            ayHash = oMd5.ComputeHash(Text.Encoding.UTF8.GetBytes(Environment.MachineName & Environment.UserName))
        End Using
        Return BitConverter.ToString(ayHash, 0, 8).Replace("-", String.Empty)
    End Function

    Public ReadOnly Property LicenseType As eLicenseType
        Get
            Select Case g_oAppSettings.ValidateLicense()
                Case ApplicationError.SUCCESS, ApplicationError.LICENSE_EXPIRED
                    Return eLicenseType.PeriodicKey
                Case Else
                    Return eLicenseType.NotLicense
            End Select
        End Get
    End Property

End Class

''' <summary>
''' Hidden string table: hands back its key; it decodes nothing.
''' </summary>
Friend Class StringTable

    Public Shared Function GetString(ByVal nKey As Integer) As String
        Return CStr(nKey)
    End Function

End Class
