Imports System.IO

''' <summary>
''' Starts the stand-in site (stubs/sitesrv.py) on a free loopback port for a test, points the
''' program's DirectorySiteUrl setting at it, and closes dialogs a test run opens.
''' </summary>
Friend Class StubSite
    Implements IDisposable

    Public ReadOnly Port As Integer
    Private ReadOnly m_oProcess As Process

    Public Sub New()
        Dim szDir As String = Path.GetDirectoryName(New Uri(GetType(StubSite).Assembly.CodeBase).LocalPath)
        Do Until File.Exists(Path.Combine(szDir, "stubs", "sitesrv.py"))
            szDir = Path.GetDirectoryName(szDir)
        Loop
        Dim oInfo As New ProcessStartInfo("python3", """" & Path.Combine(szDir, "stubs", "sitesrv.py") & """ 0")
        oInfo.UseShellExecute = False
        oInfo.RedirectStandardOutput = True
        m_oProcess = Process.Start(oInfo)
        Port = CInt(m_oProcess.StandardOutput.ReadLine())
        Dim oSettings As Object = GetType(TorveVo.frmMain).Assembly.GetType("TorveVo.My.MySettings").GetProperty("Default").GetValue(Nothing, Nothing)
        oSettings.DirectorySiteUrl = BaseUrl
    End Sub

    Public ReadOnly Property BaseUrl() As String
        Get
            Return "http://127.0.0.1:" & Port
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_oProcess.HasExited Then m_oProcess.Kill()
        m_oProcess.Dispose()
    End Sub
End Class

Friend Module Dialogs
    ''' <summary>Windows answered, closed or hidden by CloseDialogs.</summary>
    Public Seen As Integer
    ''' <summary>
    ''' While the returned timer runs, every open window but frmMain is closed (message boxes)
    ''' or hidden (the program's reused dialogs), so modal steps return to the code under test.
    ''' </summary>
    Function CloseDialogs(Optional ByVal szAnswer As String = "") As Timer
        Dim t As New Timer With {.Interval = 150}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                   If TypeOf f Is TorveVo.frmMain Then Continue For
                                   Seen += 1
                                   Dim oAnswer As Button = f.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = szAnswer)
                                   If oAnswer IsNot Nothing Then
                                       oAnswer.PerformClick()
                                       Continue For
                                   End If
                                   If f.Modal AndAlso TypeOf f Is TorveVo.frmAddkeywordsFile OrElse TypeOf f Is TorveVo.frmAddSearch OrElse TypeOf f Is YelloCore.frmTrialEdition Then
                                       f.Hide()
                                   Else
                                       f.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function
End Module
