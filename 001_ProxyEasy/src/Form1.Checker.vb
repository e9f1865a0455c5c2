' Runs the proxy checks behind the main form: it loads the proxy list from two text inputs, starts
' pools of background checker threads, and takes results from a helper process that reports
' through window messages. DefWndProc parses each report and stores it in per-index arrays or the
' opener fields, then signals the AutoResetEvent of the thread that waits for it. Opener workers
' take entries from colListProxy under the colProxyOpenerSystem lock, rate them against the proxy
' judge, and update the shared counters and grids. bSocketChecksDone tells those workers whether
' they may stop once no entry is waiting. FMStartCheckSelected has to size the per-index arrays
' before any indexed report can be stored.
Option Strict On

#Region " Imports "

Imports System.Net.Sockets

Imports System.IO
Imports System.IO.File

Imports System.Xml.XPath
Imports System.Threading
Imports Microsoft.Win32

Imports System.Math

Imports System.Text

Imports System.Management

Imports System.Reflection

Imports System.Runtime
Imports System.Runtime.InteropServices.Marshal
Imports aType = ProxyEasy.TYPE_PROXY_ANONYMITY_LEVEL
Imports sSpeed = ProxyEasy.TYPE_PROXY_SPEED_RATING
Imports cStatus = ProxyEasy.TYPE_PROXY_CHECK_STATUS

#End Region

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Declares "

    ''' <summary>
    ''' Kernel32 entry points for opening a process by id, ending it, and releasing the handle that
    ''' OpenProcess returns.
    ''' </summary>
    Private Declare Function OpenProcess Lib "KERNEL32.dll" ( _
                            ByVal dwDesiredAccess As Integer, _
                            ByVal bInheritHandle As Integer, _
                            ByVal dwProcessId As Integer _
                            ) As Integer
    Private Declare Function CloseHandle Lib "kernel32" (ByVal Handle As Integer) As Integer
    Private Declare Function TerminateProcess Lib "kernel32" ( _
                        ByVal hProcess As Integer, _
                        ByVal ExitCode As Integer _
                        ) As Integer

#End Region

#Region " Properites "

#End Region

#Region " Variables "
    ''' <summary>
    ''' Socket checker threads; each one is started with its array index, and that index is the tag
    ''' the helper's reports carry in DefWndProc.
    ''' </summary>
    Private mNChildren() As Thread
    ''' <summary>
    ''' Opener worker threads running VOpenerWebUrl; both start routines join them before reporting
    ''' that the search is complete.
    ''' </summary>
    Private mNOpenerChildren() As Thread
    ''' <summary>
    ''' One event per checker index, set by DefWndProc once that index's result has been stored.
    ''' </summary>
    Private mChildrenEvents() As AutoResetEvent
    ''' <summary>
    ''' Set by DefWndProc after a tag 1001 report has filled mOpenerProxyID, mSocketIP and
    ''' mSocketPort.
    ''' </summary>
    Private mParentEvent As New AutoResetEvent(False)
    ''' <summary>
    ''' Per-index result text, with the part after "||" split off into mSocketAuth;
    ''' FMStartCheckSelected resets both to String.Empty.
    ''' </summary>
    Private mSocketResult() As String
    Private mSocketAuth() As String
    Private mSocketIP As String
    Private mSocketPort As String
    ''' <summary>
    ''' Per-index status id parsed from the text before the first "|"; reset to Proxy.None before
    ''' the threads start.
    ''' </summary>
    Private mSocketProxyID() As Proxy

    ''' <summary>
    ''' Status id from the last tag 1001 report.
    ''' </summary>
    Private mOpenerProxyID As Proxy

    ''' <summary>
    ''' Last structure read from a copy-data message; its runtime type is also the type that
    ''' GetLParam marshals into.
    ''' </summary>
    Private mGMsg As COPYDATASTRUCT
#End Region

#Region " Functions "

    ''' <summary>
    ''' Message 74 is WM_COPYDATA. The helper process reports through it, and the COPYDATASTRUCT
    ''' payload carries a numeric tag plus a "proxyid|text||extra" result string.
    ''' </summary>
    Protected Overrides Sub DefWndProc(ByRef m As System.Windows.Forms.Message)

        ' Only message 74 is handled here, and it is never passed on to the base class; every
        ' other message goes to MyBase.DefWndProc.
        Select Case m.Msg
            Case 74
                Dim lPos As Integer
                Dim lType As Type = mGMsg.GetType
                lPos = 0
                ' The lParam is read as a COPYDATASTRUCT of the same type as mGMsg, and the
                ' structure's tag selects a branch below.
                mGMsg = DirectCast(m.GetLParam(lType), COPYDATASTRUCT)
                Dim PID As Integer = CInt(mGMsg.tag)
                ' lPos is the index of the first "|"; both data branches need lPos > 0, so a
                ' report with no "|" or with nothing before it is dropped without setting any
                ' event.
                lPos = mGMsg.result.IndexOf("|")
                Select Case PID
                    Case -2
                        MsgBox("Unknown socket server error!", MsgBoxStyle.OkOnly, mTitle)
                    Case -3
                        If MsgBox("Current Version is up-to-date!" & vbNewLine & auForm.strName, MsgBoxStyle.Information Or MsgBoxStyle.YesNo, mTitle) = MsgBoxResult.Yes Then
                            Diagnostics.Process.Start(auForm.strDownloadUrl)
                        End If
                    ' Tags -4, -5 and -6 end the whole program with End once the user has answered
                    ' their message boxes.
                    Case -4
                        Call FHideForm()
                        If MsgBox("A update availiable named: " & auForm.strName, _
                          MsgBoxStyle.Information Or MsgBoxStyle.YesNo, _
                          mTitle) = MsgBoxResult.Yes Then
                            Diagnostics.Process.Start(auForm.strDownloadUrl)
                            ' The five-second pause comes after the download page opens and before
                            ' End stops the process.
                            Thread.Sleep(5000)
                        End If
                        End
                    Case -5
                        MsgBox("Error occurred while posting to our server.", MsgBoxStyle.Critical, mTitle)
                        End
                    Case -6
                        MsgBox("Could not connect to update server!" & vbNewLine & "Error Code: 0x" & Hex(&H80001021) & vbNewLine, MsgBoxStyle.Critical, mTitle)
                        If MsgBox("Do you want to force delete the update file if exists?", MsgBoxStyle.YesNo, mTitle) = MsgBoxResult.Yes Then
                            If File.Exists(Application.StartupPath & "\Update.exe") Then
                                Try
                                    File.Delete(Application.StartupPath & "\Update.exe")
                                    MsgBox("Delete update.exe complete.", MsgBoxStyle.Information, mTitle)
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                        End
                    ' Tag 1001 fills the opener fields. For a result "7|abc||xyz": lPos = 1, so
                    ' the id is 7, the rest is "abc||xyz", "||" is found at 3, the port becomes
                    ' "xyz" and the IP "abc".
                    Case 1001
                        If lPos > 0 Then
                            Try
                                mOpenerProxyID = CType(Convert.ToInt32(mGMsg.result.Substring(0, lPos).Trim()), Proxy)
                                lPos += 1
                                mSocketIP = mGMsg.result.Substring(lPos, mGMsg.result.Length - lPos)
                                Dim lPos2 As Integer
                                lPos2 = mSocketIP.IndexOf("||")
                                ' Without "||" the whole remainder stays in mSocketIP and
                                ' mSocketPort keeps its earlier value.
                                If lPos2 >= 0 Then
                                    mSocketPort = mSocketIP.Substring(lPos2 + 2, mSocketIP.Length - lPos2 - 2)
                                    mSocketIP = mSocketIP.Substring(0, lPos2)
                                End If
                                ' The event is set only after every field is written, so the
                                ' waiting side never reads half a report; any parse exception
                                ' skips the Set.
                                mParentEvent.Set()
                            Catch ex As Exception

                            End Try
                        End If
                    Case Else
                        If lPos > 0 Then
                            Try
                                ' Indexed reports are stored only while itClassType is not None. A
                                ' tag outside the bounds of the arrays throws, the exception is
                                ' swallowed, and no event is set.
                                If itClassType <> iClassType.None Then
                                    mSocketProxyID(PID) = CType(Convert.ToInt32(mGMsg.result.Substring(0, lPos).Trim()), Proxy)
                                    lPos += 1
                                    mSocketResult(PID) = mGMsg.result.Substring(lPos, mGMsg.result.Length - lPos)
                                    Dim lPos2 As Integer
                                    lPos2 = mSocketResult(PID).IndexOf("||")
                                    If lPos2 >= 0 Then
                                        ' Same split as tag 1001, e.g. "2|ok||user" for tag 0
                                        ' stores id 2, result "ok" and auth "user" at index 0.
                                        mSocketAuth(PID) = mSocketResult(PID).Substring(lPos2 + 2, mSocketResult(PID).Length - lPos2 - 2)
                                        mSocketResult(PID) = mSocketResult(PID).Substring(0, lPos2)
                                    End If
                                    ' This wakes the thread that was started with this index in
                                    ' FMStartCheckSelected.
                                    mChildrenEvents(PID).Set()
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                End Select
            Case Else
                MyBase.DefWndProc(m)
        End Select
    End Sub

    Private Sub VFormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Answering No cancels the close; otherwise FShutdown runs before the helper processes are
        ' ended with the "-fsd " argument.
        If MsgBox("Are you sure you want to exit from progrsm?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, mTitle) = MsgBoxResult.No Then
            e.Cancel = True
            Exit Sub
        End If
        Call FShutdown()
        Call EndHelperProcesses("-fsd ")
    End Sub

    Private Sub VLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Randomize()
        ' The window handle is kept as an Integer and passed to the helper on the command line in
        ' FShowProxyOpener.
        mParentHandle = CInt(Me.Handle)
        mTitle = Application.ProductName
        mProduct = Assembly.GetExecutingAssembly.GetName.Name
        mVersion = Application.ProductVersion
        ' The presence of VnCoder.dll in the startup folder decides the cnXF.ek mode and hides or
        ' shows btbVnCoder.
        If File.Exists(Application.StartupPath & "\VnCoder.dll") Then
            cnXF.ek = bFreeMode.False
            btbVnCoder.Visible = False
        Else
            cnXF.ek = bFreeMode.True
            btbVnCoder.Visible = True
        End If
        ' A numeric command-line argument becomes intOpenProxyID only when cnXF.ek is
        ' bFreeMode.False; otherwise it is ignored.
        If Command.Trim <> String.Empty Then
            If IsNumeric(Command.Trim) = True Then
                If cnXF.ek = bFreeMode.False Then
                    intOpenProxyID = Convert.ToInt32(Command)
                End If
            End If
        End If


        ' These tab pages are taken out of their tab controls at load, so they are not shown.
        tcMainTab.TabPages.Remove(tcProxyManagerTab)

        tcMainTab.TabPages.Remove(tcProxyOpenerTab)

        tcValdension.TabPages.Remove(tpEM)
        tcValdension.TabPages.Remove(tpGM)
        tcValdension.TabPages.Remove(tpSRC)

        tcValdension.TabPages.Remove(tpMM)

        ' The proxy list is initialised before the first list-view refresh, and the status strip
        ' width is then fitted to the form.
        Call VInitProxyList()
        Call FUpdateListView(False, False, False, False, False)
        tsMV.Width = Me.Width - tsCV.Width
    End Sub

    Private Sub FUpdateToolStrip()
        ' bAuth controls which menu items and grid columns are visible: the check options and the
        ' rating columns show only when it is True, and tsMDCAT and tsMFPACI show only when it is
        ' False.
        FastProxySwitchToolStripMenuItem.Visible = bAuth
        tsCR.Visible = bAuth
        tsCC.Visible = bAuth
        tsCS.Visible = bAuth
        tsCP.Visible = bAuth
        tsCT.Visible = bAuth

        ' The Checked states mirror the current option flags even while their items are hidden.
        FastProxySwitchToolStripMenuItem.Checked = bEnableFastProxySwitch
        tsCR.Checked = bAnonymity
        tsCC.Checked = bTransparent
        tsCS.Checked = bDeadProxy
        tsCP.Checked = bTimeOut
        tsCT.Checked = bCutOff

        tsMDCAT.Visible = Not bAuth
        tsMFPACI.Visible = Not bAuth
        tcSItems.Columns(c_Anonymity).Visible = bAuth
        tcSItems.Columns(c_Country).Visible = bAuth
        tcSItems.Columns(c_CheckTime).Visible = bAuth
        tcSItems.Columns(c_Speed).Visible = bAuth
        tsCX.Checked = bChangeBrowserProxyEnable
        Call FUpdateProxyInfo()
    End Sub

    Private Sub FUpdateProxyInfo()
        ' The info grid is rebuilt from scratch under objProxyInfo: two rows are always added, and
        ' the four anonymity and dead counters are added only when bAuth is True.
        SyncLock objProxyInfo
            lvPInfo.Rows.Clear()
            lvPInfo.Rows.Add(c_ProxyList, strMyIP)
            lvPInfo.Rows.Add(c_ProxyFromHTML, colListProxy.Count)
            If bAuth Then
                lvPInfo.Rows.Add(c_TransparentProxy, intTransparentProxy)
                lvPInfo.Rows.Add(c_AnonymityProxy, intAnonymityProxy)
                lvPInfo.Rows.Add(c_EliteProxy, intEliteProxy)
                lvPInfo.Rows.Add(c_DeadProxy, intDeadProxy)
            End If
            ' Clearing the selection leaves no row highlighted after the rebuild.
            If lvPInfo.CurrentRow IsNot Nothing Then lvPInfo.CurrentRow.Selected = False
        End SyncLock
    End Sub

    Private Sub FMClearListProxy()
        Dim FileInput() As String
        Dim ListInput() As String
        Dim bDB As Boolean
        ' The file input is split on commas and the typed input on carriage returns; Trim removes
        ' any line feed left over, and blank entries or entries starting with "--" are skipped.
        FileInput = strListProxyInput.Split(Chr(44))
        ListInput = strProxyInput.Split(Chr(13))
        bDB = False
        Dim M As String
        Dim F As String
        Dim P As _Proxy
        SyncLock objProxyList
            ' The dictionary is keyed by the trimmed server text, so a duplicate entry keeps the
            ' first one added and its pChecking flag.
            lstProxyList.Clear()
        End SyncLock
        ' File entries load for Both, FileOnly and Shuffle; with ListFirst they are reached later
        ' through GoTo SB0.
        If intLoadOption = LoadOption.Both Or intLoadOption = LoadOption.FileOnly Or intLoadOption = LoadOption.Shuffle Then
SB0:
            For Each M In FileInput
                If Not M.Trim = String.Empty And Not M.Trim.StartsWith("--") Then
                    SyncLock objProxyList
                        If Not lstProxyList.ContainsKey(M.Trim) Then
                            P = New _Proxy
                            P.pServer = M.Trim
                            P.pChecking = False
                            P.pStatusText = FGetCountryNameByServer(P.pServer)
                            P.pProxyInfo = P.pServer
                            lstProxyList.Add(P.pServer, P)
                        End If
                    End SyncLock
                End If
            Next
        End If
        If bDB Then
        Else
            If intLoadOption = LoadOption.Both Or intLoadOption = LoadOption.ListOnly Or intLoadOption = LoadOption.ListFirst Or intLoadOption = LoadOption.Shuffle Then
                For Each F In ListInput
                    If Not F.Trim = String.Empty And Not F.Trim.StartsWith("--") Then
                        SyncLock objProxyList
                            If Not lstProxyList.ContainsKey(F.Trim) Then
                                P = New _Proxy
                                P.pServer = F.Trim
                                ' Entries from the typed list get pChecking = True, which later
                                ' gives their grid rows the Lavender background.
                                P.pChecking = True
                                P.pStatusText = FGetCountryNameByServer(P.pServer)
                                P.pProxyInfo = P.pServer
                                lstProxyList.Add(P.pServer, P)
                            End If
                        End SyncLock
                    End If
                Next
            End If
            ' With ListFirst, typed entries are added first and then the jump loads file entries.
            ' bDB = True makes the If after the file loop fall through to the grid fill instead of
            ' looping again.
            If intLoadOption = LoadOption.ListFirst Then
                bDB = True
                GoTo SB0
            End If
        End If
        tsProxyListData.Rows.Clear()
        SyncLock objListProxy
            ' Without Shuffle the grid rows follow the dictionary's enumeration order, and the
            ' method returns before the shuffle code.
            If intLoadOption <> LoadOption.Shuffle Then
                Dim K As KeyValuePair(Of String, _Proxy)
                For Each K In lstProxyList
                    tsProxyListData.Rows.Add(K.Value.pStatusText, K.Value.pProxyInfo, 0, c_WaitForChecking, 0)
                    If K.Value.pChecking Then
                        tsProxyListData.Rows(tsProxyListData.Rows.Count - 1).DefaultCellStyle.BackColor = Color.Lavender
                    End If
                Next
                If tsProxyListData.CurrentRow IsNot Nothing Then
                    tsProxyListData.CurrentRow.Selected = False
                End If
                Exit Sub
            End If
            Dim K2 As KeyValuePair(Of String, _Proxy)
            Dim ArrayLstP As ArrayList
            Dim R As Random
            Dim P2 As _Proxy
            Dim DTemp As Dictionary(Of String, _Proxy)
            Dim I As Integer
            ' Shuffle: with three entries, R.Next(0, 3) might pick 1, then R.Next(0, 2) picks from
            ' the two left, and so on until the list is empty. Each picked entry is added as a
            ' grid row and to DTemp in the same order.
            ArrayLstP = New ArrayList
            R = New Random
            DTemp = New Dictionary(Of String, _Proxy)
            For Each K2 In lstProxyList
                ArrayLstP.Add(K2.Value)
            Next
            Do While ArrayLstP.Count > 0
                I = R.Next(0, ArrayLstP.Count)
                P2 = CType(ArrayLstP(I), _Proxy)
                tsProxyListData.Rows.Add(P2.pStatusText, P2.pProxyInfo, 0, c_WaitForChecking, 0)
                If P2.pChecking = True Then
                    tsProxyListData.Rows(tsProxyListData.Rows.Count - 1).DefaultCellStyle.BackColor = Color.Lavender
                End If
                DTemp.Add(P2.pServer, P2)
                ArrayLstP.RemoveAt(I)
            Loop
            lstProxyList.Clear()
            ' lstProxyList is replaced by DTemp, so later code that enumerates the dictionary sees
            ' the shuffled order.
            lstProxyList = DTemp
            ArrayLstP.Clear()
        End SyncLock

    End Sub

    Private Sub FHideForm()
        If Me.InvokeRequired Then
            ' Calls from worker threads are re-run on the UI thread through Invoke before the form
            ' is touched.
            Me.Invoke(New HideForm(AddressOf FHideForm))
            Exit Sub
        End If
        Me.Visible = False
        ' Lite becomes LiteHidden and Pro becomes ProHidden; opener workers sleep while either
        ' hidden state holds, and other class types are left unchanged.
        If itClassType = iClassType.Lite Then
            itClassType = iClassType.LiteHidden
        ElseIf itClassType = iClassType.Pro Then
            itClassType = iClassType.ProHidden
        End If
    End Sub

    Private Sub FShowProxyOpener()
        ' The helper is started minimized without focus, with the form's handle after "-id"; with
        ' Wait False the call returns at once.
        Shell(Application.StartupPath & "\ProxyGate.exe" & " -id" & CStr(mParentHandle) & " -gate", AppWinStyle.MinimizedNoFocus, False, -1)
    End Sub

    Private Sub FMStartCheckAll()

        ' Only opener workers run here; without bAuth no check is started, yet totals, the list
        ' view and the completion message are still updated.
        ReDim mNOpenerChildren(iPChildrenCheckOnline - 1)
        If bAuth Then
            ' bSocketChecksDone is set before the workers start, so each one exits as soon as no
            ' entry is waiting.
            bSocketChecksDone = True
            Dim ii As Integer
            Dim jj As Integer
            For ii = 0 To iPChildrenCheckOnline - 1
                mNOpenerChildren(ii) = New Thread(AddressOf VOpenerWebUrl)
                mNOpenerChildren(ii).IsBackground = True
                mNOpenerChildren(ii).Start(ii)
            Next


            For jj = 0 To iPChildrenCheckOnline - 1
                ' Join blocks this method until each worker has left its loop.
                mNOpenerChildren(jj).Join()
            Next
        End If

        FSetStatusText(False, True, True, False)
        Call FUpdateProxyTotals(True, True, True, True)
        Call FUpdateListView(True, True, True, False, True)
        DoStatusText("Search Proxy complete!")
        MsgBox("Search Proxy complete!")
    End Sub

    Private Sub FMStartCheckSelected()
        ' Every per-index array is sized and reset before any checker starts, so an indexed report
        ' in DefWndProc finds its slot and event.
        ReDim mNChildren(iPProxyCheck - 1)
        ReDim mChildrenEvents(iPProxyCheck - 1)
        ReDim mSocketResult(iPProxyCheck - 1)
        ReDim mSocketAuth(iPProxyCheck - 1)
        ReDim mSocketProxyID(iPProxyCheck - 1)
        ReDim mNOpenerChildren(iPChildrenCheckOnline - 1)
        Dim ii As Integer
        Dim jj As Integer
        ' The loop index is passed as the thread argument; it is the tag under which the helper's
        ' result for that checker arrives.
        For ii = 0 To iPProxyCheck - 1
            mChildrenEvents(ii) = New AutoResetEvent(False)
            mSocketResult(ii) = String.Empty
            mSocketAuth(ii) = String.Empty
            mSocketProxyID(ii) = Proxy.None
            mNChildren(ii) = New Thread(AddressOf VSocketStarCheck)
            mNChildren(ii).IsBackground = True
            mNChildren(ii).Start(ii)
        Next
        ' Opener workers start only with bAuth and run alongside the socket checkers, taking
        ' entries from colListProxy.
        If bAuth Then
            For jj = 0 To iPChildrenCheckOnline - 1
                mNOpenerChildren(jj) = New Thread(AddressOf VOpenerWebUrl)
                mNOpenerChildren(jj).IsBackground = True
                mNOpenerChildren(jj).Start(jj)
            Next
        End If

        ' While the socket checkers run, bSocketChecksDone stays False so opener workers keep
        ' polling for entries that may still be added. Once all checkers have joined, True lets the
        ' openers drain the remaining entries and exit.
        bSocketChecksDone = False
        For ii = 0 To iPProxyCheck - 1
            mNChildren(ii).Join()
        Next

        bSocketChecksDone = True
        If bAuth Then
            For jj = 0 To iPChildrenCheckOnline - 1
                mNOpenerChildren(jj).Join()
            Next
        End If

        FSetStatusText(False, True, True, False)
        Call FUpdateListView(True, True, True, False, True)
        DoStatusText("Search Proxy complete!")
        MsgBox("Search Proxy complete!")
    End Sub
    Private Sub VOpenerWebUrl(ByVal bindex As Object)
        Dim lStatus As Proxy
        Dim lProxy As _ProxyOpener = Nothing
        Dim lProxyC As New HTTPProxyChecker
        Dim lstAuth As String = String.Empty
        Dim lPT As String = String.Empty
        While True
            ' Each pass waits two seconds first, so an idle worker polls colListProxy every two
            ' seconds.
            Threading.Thread.Sleep(2000)
            ' While the form is hidden through FHideForm, the worker stays in this wait and checks
            ' nothing.
            While itClassType = iClassType.LiteHidden Or itClassType = iClassType.ProHidden

                Thread.Sleep(2000)
            End While
            ' With iOSwitchProxy > 0 the worker stops once enough proxies of the selected kinds
            ' are counted; e.g. transparent and elite selected with counts 3 and 2 give 5, which
            ' stops at a target of 5.
            If iOSwitchProxy > 0 Then
                Dim lTotalProxyType As Integer = 0
                If bsColTransparent Then
                    lTotalProxyType = lTotalProxyType + intTransparentProxy
                End If
                If bsColAnonymity Then
                    lTotalProxyType = lTotalProxyType + intAnonymityProxy
                End If

                If bsColElite Then
                    lTotalProxyType = lTotalProxyType + intEliteProxy
                End If

                If lTotalProxyType >= iOSwitchProxy Then
                    Exit While
                End If
            End If

            ' An empty collection ends the worker only after the socket checks are done; before
            ' that it keeps polling.
            If colListProxy.Count = 0 AndAlso bSocketChecksDone Then
                Exit While
            End If
            If colListProxy.Count > 0 Then
                ' The first entry in WaitForChecking state is claimed under the lock by re-storing
                ' it as Checking, so two workers cannot check the same proxy.
                SyncLock colProxyOpenerSystem
                    lProxy = Nothing
                    For Each lList As KeyValuePair(Of String, _ProxyOpener) In colListProxy
                        If lList.Value.pCStatus = cStatus.WaitForChecking Then
                            lProxy = lList.Value
                            ' Exit For right after changing the dictionary means the loop never
                            ' moves its enumerator past the change.
                            colListProxy.Remove(lList.Key)
                            lProxy.pCStatus = cStatus.Checking
                            colListProxy.Add(lList.Key, lProxy)
                            Exit For
                        End If
                    Next
                End SyncLock
                ' No waiting entry: the worker ends if the socket checks are done, and otherwise
                ' loops again.
                If lProxy Is Nothing Then
                    If bSocketChecksDone Then
                        Exit While
                    Else
                        Continue While
                    End If
                End If
                ' The request goes through the proxy "pIP:pPort" with five-second timeouts,
                ' filling pResponse, the status and pResponseTime.
                lProxyC.DoRequest(g_oAppSettings.ProxyJudgeUrl, lProxy.pResponse, lStatus, False, lstAuth, System.Text.Encoding.UTF8, True, -1, False, String.Empty, lProxy.pIP & ":" & lProxy.pPort, 5000, 5000, lProxy.pResponseTime)
                If lStatus = Proxy.OK And Not lProxy.pResponse = String.Empty Then
                    ' The lowercased judge page is cut at every "discuz.net" marker; only a split
                    ' into exactly seven pieces is rated, and the seventh piece is never examined.
                    lPT = lProxy.pResponse.ToLower().Replace("discuz.net", Chr(254))
                    Dim MiniArray() As String
                    MiniArray = lPT.Split(Chr(254))
                    If MiniArray.Length = 7 Then
                        lProxy.pErrorStatus = cErrorStatus.Error_Not
                        ' Tests run in this order: this machine's IP in any of the first six
                        ' pieces means Transparent, even if other tests would match.
                        If MiniArray(0).Trim.IndexOf(strMyIP) >= 0 Or MiniArray(1).Trim.IndexOf(strMyIP) >= 0 Or MiniArray(2).Trim.IndexOf(strMyIP) >= 0 Or MiniArray(3).Trim.IndexOf(strMyIP) >= 0 Or MiniArray(4).Trim.IndexOf(strMyIP) >= 0 Or MiniArray(5).Trim.IndexOf(strMyIP) >= 0 Then
                            lProxy.pAnonymity = aType.Transparent
                            SyncLock objTransparentProxy
                                intTransparentProxy = intTransparentProxy + 1
                            End SyncLock
                            SetProxyOpenerTotal(c_TransparentProxy, CStr(intTransparentProxy))
                        ElseIf MiniArray(0).Trim = String.Empty And MiniArray(1).Trim = String.Empty And MiniArray(2).Trim = String.Empty And MiniArray(3).Trim = String.Empty And MiniArray(4).Trim = String.Empty And FCheckElite(MiniArray(5).Trim) Then
                            lProxy.pAnonymity = aType.Elite
                            SyncLock objEliteProxy
                                intEliteProxy = intEliteProxy + 1
                            End SyncLock
                            SetProxyOpenerTotal(c_EliteProxy, CStr(intEliteProxy))
                        ElseIf MiniArray(0).Trim.IndexOf(lProxy.pIP) >= 0 Or MiniArray(1).Trim.IndexOf(lProxy.pIP) >= 0 Or MiniArray(2).Trim.IndexOf(lProxy.pIP) >= 0 Or MiniArray(3).Trim.IndexOf(lProxy.pIP) >= 0 Or MiniArray(4).Trim.IndexOf(lProxy.pIP) >= 0 Or MiniArray(5).Trim.IndexOf(lProxy.pIP) >= 0 Then
                            lProxy.pAnonymity = aType.Anonymous
                            SyncLock objAnonymityProxy
                                intAnonymityProxy = intAnonymityProxy + 1
                            End SyncLock
                            SetProxyOpenerTotal(c_AnonymityProxy, CStr(intAnonymityProxy))
                        ElseIf FIsIPAddress(MiniArray(0).Trim) Or FIsIPAddress(MiniArray(1).Trim) Or FIsIPAddress(MiniArray(2).Trim) Or FIsIPAddress(MiniArray(3).Trim) Or FIsIPAddress(MiniArray(4).Trim) Or FIsIPAddress(MiniArray(5).Trim) Then
                            lProxy.pAnonymity = aType.Anonymous
                            SyncLock objAnonymityProxy
                                intAnonymityProxy = intAnonymityProxy + 1
                            End SyncLock
                            SetProxyOpenerTotal(c_AnonymityProxy, CStr(intAnonymityProxy))
                        Else
                            lProxy.pAnonymity = aType.Unknown
                            lProxy.pErrorStatus = cErrorStatus.Error_Unknown
                        End If

                    Else
                        lProxy.pAnonymity = aType.Unknown
                        lProxy.pErrorStatus = cErrorStatus.Error_Unknown
                    End If

                Else
                    ' A non-OK status or an empty response counts the proxy as dead.
                    lProxy.pAnonymity = aType.Dead
                    SyncLock objDeadProxy
                        intDeadProxy = intDeadProxy + 1
                    End SyncLock
                    SetProxyOpenerTotal(c_DeadProxy, CStr(intDeadProxy))
                End If

                ' Speed is rated only for Transparent, Elite and Anonymous proxies: 0 to 1000 ms
                ' is Fast, 1001 to 5000 is Medium, and anything else, including a negative time,
                ' is Slow; e.g. 1200 ms gives Medium.
                If Not lProxy.pAnonymity = aType.Dead And Not lProxy.pAnonymity = aType.Unknown Then
                    If lProxy.pResponseTime >= 0 And lProxy.pResponseTime <= 1000 Then
                        lProxy.pSpeed = sSpeed.Fast
                    ElseIf lProxy.pResponseTime > 1000 And lProxy.pResponseTime <= 5000 Then
                        lProxy.pSpeed = sSpeed.Medium
                    Else
                        lProxy.pSpeed = sSpeed.Slow
                    End If
                End If

                ' The entry is re-stored as Complete under the key rebuilt from pIP and pPort,
                ' which therefore has to match the key it was claimed under.
                SyncLock colProxyOpenerSystem
                    colListProxy.Remove(lProxy.pIP & ":" & lProxy.pPort)
                    lProxy.pCStatus = cStatus.Complete
                    colListProxy.Add(lProxy.pIP & ":" & lProxy.pPort, lProxy)
                End SyncLock

                ' The rating is handed on to the scraped pairs of this proxy in the scrape grid;
                ' My IP is 1 where the judge saw this machine's address.
                Dim lPairs As New List(Of ProxyPortPair)
                ' Matching pairs are collected under oSyncLock_proxy_getPort and updated after the
                ' lock is released.
                SyncLock oSyncLock_proxy_getPort
                    For Each lPair As ProxyPortPair In alDic_proxyPort.Values
                        If lPair.ip_port = lProxy.pIP & ":" & lProxy.pPort Then lPairs.Add(lPair)
                    Next
                End SyncLock
                For Each lPair As ProxyPortPair In lPairs
                    lPair.proxy_level = lProxy.pAnonymity
                    lPair.myIP_ = If(lProxy.pAnonymity = aType.Transparent, 1, 0)
                    lPair.port_checked = lProxy.pCStatus
                    thisList_proxyPort_UpdateIP(lPair)
                Next

                ' The rated proxy is handed to VAddListProxy after its collection entry and
                ' scrape-grid pairs have been updated.
                Call VAddListProxy(lProxy)
            End If



        End While
    End Sub
#End Region

End Class
