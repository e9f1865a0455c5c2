Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Linq

''' <summary>
''' Reaches the form's private members, points the program at the stand-ins that run-tests.sh
''' starts (the addresses of src/ProxyEasy.ini), and answers message boxes.
''' </summary>
Friend Module TestKit

    Private Const ALL As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Public Function RepoPath(ByVal strRelative As String) As String
        Dim strDir As String = Path.GetDirectoryName(New Uri(GetType(TestKit).Assembly.CodeBase).LocalPath)
        Return Path.GetFullPath(Path.Combine(strDir, "../../../../..", strRelative))
    End Function

    ''' <summary>
    ''' Fresh settings from the program's settings file (stand-in addresses), given account.
    ''' </summary>
    Public Sub UseStandIns(Optional ByVal oSettings As AppSettings = Nothing)
        If oSettings Is Nothing Then oSettings = New AppSettings
        oSettings.Load(RepoPath("001_ProxyEasy/src/ProxyEasy.ini"))
        oSettings.FilePath = Path.Combine(Path.GetTempPath(), "ProxyEasy.Tests.ini")
        File.Delete(oSettings.FilePath)
        g_oAppSettings = oSettings
        g_DownloadUrlForProxyServers = String.Empty
        g_MaximumNumberOfDownloadThreads = 2
        g_MaximumNumberOfCheckThreads = 4
        g_iUiTargetProxyCount = -1
        g_ValidateClientCheck = False
        g_ScraperCheckerState = TYPE_PROCESS_STATE.READY
        SyncLock g_resultsLock
            dctResults.Clear()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Stops the form's workers (FShutdown) and disposes it, so that no worker of one test
    ''' reaches a disposed form in another.
    ''' </summary>
    Public Sub CloseDown(ByVal f As Form)
        CallPrivate(f, "FShutdown")
        f.Dispose()
    End Sub

    Public Function CallPrivate(ByVal o As Object, ByVal strName As String, ByVal ParamArray args() As Object) As Object
        Return o.GetType.GetMethod(strName, ALL).Invoke(o, args)
    End Function

    Public Function GetPrivate(ByVal o As Object, ByVal strName As String) As Object
        Dim oField As FieldInfo = o.GetType.GetField(strName, ALL)
        If oField IsNot Nothing Then Return oField.GetValue(o)
        Return o.GetType.GetProperty(strName, ALL).GetValue(o, Nothing)
    End Function

    Public Sub SetPrivate(ByVal o As Object, ByVal strName As String, ByVal value As Object)
        o.GetType.GetField(strName, ALL).SetValue(o, value)
    End Sub

    ''' <summary>
    ''' Pumps the UI until the condition holds or the time is up.
    ''' </summary>
    Public Function WaitFor(ByVal cond As Func(Of Boolean), ByVal nMs As Integer) As Boolean
        Dim oWatch As Stopwatch = Stopwatch.StartNew()
        While oWatch.ElapsedMilliseconds < nMs
            Application.DoEvents()
            If cond() Then Return True
            Thread.Sleep(50)
        End While
        Return cond()
    End Function

    ''' <summary>
    ''' Runs the action on the first dialog of type T that opens (modal dialogs block the test's
    ''' own call), on the dialog's thread.
    ''' </summary>
    Public Sub WhenDialogOpens(Of T As Form)(ByVal action As Action(Of T))
        Dim oThread As New Thread(Sub()
                                      For i As Integer = 1 To 200
                                          Thread.Sleep(100)
                                          For Each oForm As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
                                              If TypeOf oForm Is T AndAlso oForm.Visible Then
                                                  oForm.BeginInvoke(New MethodInvoker(Sub() action(CType(oForm, T))))
                                                  Exit Sub
                                              End If
                                          Next
                                      Next
                                  End Sub)
        oThread.IsBackground = True
        oThread.Start()
    End Sub

    ''' <summary>
    ''' Answers every message box that opens (on any thread) with the given result and keeps the
    ''' texts it saw.
    ''' </summary>
    Friend Class MsgBoxAnswerer
        Implements IDisposable

        Public ReadOnly Seen As New List(Of String)
        Public Answer As DialogResult
        Private m_bRun As Boolean = True
        Private ReadOnly m_oThread As Thread

        Public Sub New(ByVal nAnswer As DialogResult)
            Answer = nAnswer
            m_oThread = New Thread(AddressOf Run)
            m_oThread.IsBackground = True
            m_oThread.Start()
        End Sub

        Private Sub Run()
            While m_bRun
                Thread.Sleep(100)
                If Not m_bRun Then Exit While
                Dim aForms As New List(Of Form)
                Try
                    For Each oForm As Form In Application.OpenForms
                        aForms.Add(oForm)
                    Next
                Catch ex As Exception
                    Continue While
                End Try
                For Each oForm As Form In aForms
                    If oForm.GetType.Name <> "MessageBoxForm" OrElse Not oForm.Visible Then Continue For
                    Dim strText As String = String.Empty
                    Dim oField As FieldInfo = oForm.GetType.GetField("msgbox_text", ALL)
                    If oField IsNot Nothing Then strText = CStr(oField.GetValue(oForm))
                    SyncLock Seen
                        Seen.Add(strText)
                    End SyncLock
                    Dim nAnswer As DialogResult = Answer
                    Try
                        oForm.BeginInvoke(New MethodInvoker(Sub() oForm.DialogResult = nAnswer))
                    Catch ex As Exception
                    End Try
                    Thread.Sleep(300)
                Next
            End While
        End Sub

        Public Function SeenText(ByVal strPart As String) As Boolean
            SyncLock Seen
                For Each s As String In Seen
                    If s.Contains(strPart) Then Return True
                Next
            End SyncLock
            Return False
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            m_bRun = False
        End Sub
    End Class

End Module
