Imports System.Threading
Imports System.Text.RegularExpressions
Imports EProxyLevel = ProxyEasy.TYPE_PROXY_ANONYMITY_LEVEL
Imports EChecked = ProxyEasy.TYPE_PROXY_CHECK_STATUS

Partial Public Class Form1
   Inherits Form

   Private t_checkAnon As Thread
   Private theShellerProxy() As Thread
   Private theShellerP() As Thread

   Private Sub t_checkAnon_Worker(ByVal e As Object)
      Dim i_proxy As SourcePage = Nothing
      Dim thisThread As Integer = CType(e, Integer)
      Dim thisProxy As String = String.Empty
      Dim thisProxyKey As String = String.Empty
      Dim s_output As String = String.Empty
      Dim s_outputP As String = String.Empty
      Dim vc_aliveProxys As New ArrayList
      Dim thereAreUnprocessedProxys As Boolean = False
      Dim outputHTML As EHTML

      ' Each worker starts staggered by its index, ten seconds apiece (index 2 waits 20 seconds),
      ' so the threads do not all claim entries and launch fetches at once.
      Thread.Sleep(e * 10000) ' sleep to give chance to the other threads
      While True
         ' While another part of the form saves proxy data, the worker claims nothing and polls
         ' every two seconds. The same wait is repeated before each later step that touches shared
         ' lists or the grid.
         If ei_gotException = Exceptions.general_SavingProxyData Then Thread.Sleep(2000) : Continue While
         SyncLock oSyncLock_getProxyCount
            ' The dictionary being empty is the only way out of the loop. Processed entries are
            ' removed, so the worker thread ends once every queued source has been handled.
            If alDic_proxys.Count = 0 Then Exit While
            thisProxyKey = String.Empty
            thisProxy = String.Empty
            s_output = String.Empty
            s_outputP = String.Empty
            outputHTML = EHTML.none
            vc_aliveProxys.Clear()
            i_proxy = Nothing
            ' Picks the first entry still Unprocessed. If none is found, thisProxyKey stays empty
            ' and this pass claims nothing.
            For Each kvp As KeyValuePair(Of String, SourcePage) In alDic_proxys
               i_proxy = kvp.Value
               If i_proxy.proc_status = ProcessStatus.Unprocessed Then
                  thisProxyKey = kvp.Key
                  thisProxy = i_proxy.proxy_key
                  Exit For
               End If
            Next
            ' Only one entry per proxy_key may be Processing at a time. If another thread already
            ' holds this proxy_key, nothing is claimed this pass and the lock is let go.
            For Each kvp As KeyValuePair(Of String, SourcePage) In alDic_proxys
               ' The entry found above is itself Unprocessed, so only another entry with the same
               ' proxy_key can match here.
               If kvp.Value.proxy_key = thisProxy AndAlso kvp.Value.proc_status = ProcessStatus.Processing Then thisProxyKey = String.Empty : Exit For
            Next
            If thisProxyKey <> String.Empty Then
               DoStatusText(thisProxyKey)
               ' The claimed entry is removed and added again under the same key, now marked
               ' Processing and tagged with this thread's index. Other workers see the new status
               ' at once, because every scan runs under the same lock.
               alDic_proxys.Remove(thisProxyKey)
               i_proxy.proc_status = ProcessStatus.Processing
               i_proxy.proc_thread = thisThread
               alDic_proxys.Add(thisProxyKey, i_proxy)
               thisList_proxy_SetChecked(i_proxy, ProcessStatus.Processing)
            End If
         End SyncLock
         '------------------------------------------------------------------------------------------ open new proxy
         If thisProxyKey <> String.Empty And Not i_proxy Is Nothing Then
            ' Holds this worker back while more than three firefox processes are running, which
            ' limits how many browser-based fetches run at the same time.
            While System.Diagnostics.Process.GetProcessesByName("firefox").Length > 3
               Thread.Sleep(1000)
            End While
            s_outputP = String.Empty
            ' The claimed dictionary key is passed as the URL to fetch. s_output receives the raw
            ' result and s_outputP the text that is parsed for ip:port pairs on the next call.
            proxy_get(thisThread, thisProxyKey, s_output, s_outputP, outputHTML, False)
            While ei_gotException = Exceptions.general_SavingProxyData
               Thread.Sleep(2000)
            End While
            thisList_proxylist_SetData(i_proxy, s_outputP)
            ' Only entries with chk_anon = 0 run the two IP tests. Entries created from alive
            ' proxies further down are set to 1, so they are fetched and parsed but not tested
            ' again.
            If i_proxy.chk_anon = 0 AndAlso fb_undistortedIpOK Then
               i_proxy.chk_ip_test(s_output, fs_ipCheckUrl_1, vc_aliveProxys)
               i_proxy.chk_ip_test(s_output, fs_ipCheckUrl_2, vc_aliveProxys)
            End If
         End If
         '-------------------------------------------------------------------------------------------- post processing
         ' Nothing was claimed this pass: the entries left belong to other threads.
         If thisProxyKey = String.Empty Then Thread.Sleep(3000) : Continue While
         ' Post-processing happens under the queue lock. The entry moves from alDic_proxys to
         ' alDic_proxys_processed, and the processed lock is nested inside the queue lock. A key
         ' already present in the processed list is not added twice.
         i_proxy.proc_status = ProcessStatus.Processed
         SyncLock oSyncLock_getProxyCount
            alDic_proxys.Remove(thisProxyKey)
            SyncLock oSyncLock_getProxyCount_processed
               If alDic_proxys_processed.ContainsKey(thisProxyKey) = False Then
                  alDic_proxys_processed.Add(thisProxyKey, i_proxy)
               End If
            End SyncLock
            ' The source's own key is removed from the alive list, so it is not queued again as
            ' its own child. Every other alive proxy becomes a new Unprocessed entry, keyed by the
            ' raw string and inheriting the parent's thread_No.
            vc_aliveProxys.Remove(thisProxyKey)
            For Each sTmp As String In vc_aliveProxys
               Dim newProxy As SourcePage = New SourcePage
               With newProxy
                  .thread_No = i_proxy.thread_No
                  .proxy = sTmp
                  .proxy_key = fs_getProxyKey(sTmp)
                  .proc_status = ProcessStatus.Unprocessed
                  .chk_anon = 1
               End With
               If Not alDic_proxys.ContainsKey(sTmp) Then alDic_proxys.Add(sTmp, newProxy)
            Next
            While ei_gotException = Exceptions.general_SavingProxyData
               Thread.Sleep(2000)
            End While
            ' The overload with a count adds all the alive proxies at once to the "proxyPort-c"
            ' cell of the row for this thread_No.
            thisList_proxy_port_connected_SetData(i_proxy, vc_aliveProxys.Count)
            ' The flag ends up True only when no queued entry still shares this source's
            ' thread_No. Only then is the grid row marked Processed, because children queued above
            ' keep the row in progress.
            thereAreUnprocessedProxys = True
            For Each kvp As KeyValuePair(Of String, SourcePage) In alDic_proxys
               If kvp.Value.thread_No = i_proxy.thread_No Then
                  thereAreUnprocessedProxys = False
                  Exit For
               End If
            Next
         End SyncLock
         If thereAreUnprocessedProxys Then thisList_proxy_SetChecked(i_proxy, ProcessStatus.Processed)
         Thread.Sleep(3000)
      End While
   End Sub

   ''' <summary>
   ''' Fetches one URL and hands back the raw text, the parse text and an EHTML code through ByRef
   ''' arguments. It returns None_ on success and general on any exception, after clearing all three
   ''' outputs.
   ''' </summary>
   Private Function proxy_get(ByVal p_thread As Integer, _
                              ByVal p_url As String, _
                              ByRef r_output As String, _
                              ByRef r_outputP As String, _
                              ByRef r_outputHTML As EHTML, _
                              ByVal b_goodForAnon As Boolean) As ERequestError
      Dim res As Integer
      Dim s_fileR As String
      Dim s_fileP As String
      Dim outputHTML As EHTML
      Try
         res = -1
         s_fileR = "no"
         s_fileP = "no"
         While ei_gotException = Exceptions.general_SavingProxyData
            Thread.Sleep(2000)
         End While
         ' Spaces in the URL are turned into "&" before it is used. This applies to both the
         ' browser path and the external-program path.
         p_url = p_url.Replace(" ", "&")
         ' URLs ending in .html or .text are loaded in process with ProxyEasyInternetBrowser; all
         ' others go to the external program.
         If p_url.ToLower.EndsWith(".html") Or p_url.ToLower.EndsWith(".text") Then
            Dim thisWin As New ProxyEasyInternetBrowser
            Dim s_html As String = String.Empty
            ' The call asks for UTF-8 text, with what appear to be a 20-second and a 60-second
            ' time limit. The browser fills r_output directly, and its EHTML result is copied out
            ' only after the .text cleanup.
            thisWin.nav(p_url, _
                        r_output, _
                        outputHTML, _
                        False, _
                        s_html, _
                        System.Text.Encoding.UTF8, _
                        True, _
                        -1, _
                        False, _
                        String.Empty, _
                        String.Empty, _
                        20000, _
                        60000, _
                        0)
            r_outputP = r_output
            If p_url.ToLower.EndsWith(".text") Then
               ' For .text lists, CRLF line breaks become LF, spaces are removed and commas become
               ' colons, so "host,port" reads as "host:port".
               r_outputP = r_outputP.Replace(vbCrLf, vbLf)
               r_outputP = r_outputP.Replace(","c, ":"c)
               r_outputP = r_outputP.Replace(" ", String.Empty)
               While True
                  If r_outputP.IndexOf("  ") < 0 Then Exit While
                  r_outputP = r_outputP.Replace("  ", ":")
               End While
            End If
            r_outputHTML = outputHTML

         Else ' end If p_url.ToLower.EndsWith(".html") Or p_url.ToLower.EndsWith(".text") Then
            ' The external program receives, in this order: the provider, this thread's index, the
            ' URL quoted with inner quotes written as %22, "no", yes/no from b_goodForAnon, and
            ' "no". Its results are read back from per-thread slots indexed by p_thread, and the
            ' process id kept in res is not used.
            res = Shell(Application.StartupPath & "\-get.exe " & esProviderData.fs_provider & " " & p_thread & " " & """" & p_url.Replace("""", "%22") & """" & " " & s_fileP & " " & IIf(b_goodForAnon, "yes", "no") & " " & s_fileR, AppWinStyle.MinimizedNoFocus)
            ' Waits up to 70 seconds for this thread's event. On timeout the per-thread result slots
            ' are not read: the outputs are empty and the function returns general.
            If Not theWaiterProxy(p_thread).WaitOne(70000) Then Throw New TimeoutException()
            r_output = theOutputProxy(p_thread)
            r_outputP = theOutputP(p_thread)
            r_outputHTML = theShellerProxyOutput(p_thread)
         End If ' If p_url.ToLower.EndsWith(".html") Or p_url.ToLower.EndsWith(".text") Then
         proxy_get = ERequestError.None_
      Catch ex As Exception
         r_output = String.Empty
         r_outputP = String.Empty
         r_outputHTML = EHTML.none
         proxy_get = ERequestError.general
      End Try
   End Function

   ''' <summary>
   ''' Scans fetched text for ip:port pairs and records each new pair in alDic_proxyPort and the
   ''' port grid, raising the source's connected-port count.
   ''' </summary>
   Private Sub thisList_proxylist_SetData(ByVal p_proxy As SourcePage, ByVal p_output As String)
      Dim vc_proxyParts() As String
      Dim i, ii_, iii_ As Integer
      Dim Matches As MatchCollection
      Dim rgx As Regex
      Dim ip_port As String = String.Empty
      Dim ipChar_atFirst As String
      Dim s_port As String = String.Empty
      Dim o_match As Object
      Dim iii As String()
      Dim o_port As ProxyPortPair
      ipChar_atFirst = String.Empty
      rgx = New Regex("\d+\.\d+\.\d+\.\d+\:\d+", RegexOptions.IgnoreCase)
      ' Splits on CR LF first. If that yields a single part, it falls back to LF and then to CR,
      ' so text with any of these line endings breaks into lines.
      vc_proxyParts = p_output.Split(vbCrLf) : If vc_proxyParts.Length <= 1 Then vc_proxyParts = p_output.Split(vbLf) : If vc_proxyParts.Length <= 1 Then vc_proxyParts = p_output.Split(vbCr)

      For Each s_tmp As String In vc_proxyParts
         While ei_gotException = Exceptions.general_SavingProxyData
            Thread.Sleep(2000)
         End While
         s_tmp = s_tmp.Replace("Â", String.Empty).Replace("Â", String.Empty)
         Matches = rgx.Matches(s_tmp)
         If Matches.Count > 0 Then
            For Each o_match In Matches
               While ei_gotException = Exceptions.general_SavingProxyData
                  Thread.Sleep(2000)
               End While
               ' Tabs become spaces and runs of spaces collapse to one, so the port that follows
               ' the match can be found by single-space search.
               ip_port = o_match.ToString
               s_tmp = s_tmp.Replace(ControlChars.Tab, " "c)
               Do
                  s_tmp = s_tmp.Replace("  ", " ")
               Loop While s_tmp.IndexOf("  ") >= 0
               i = s_tmp.IndexOf(ip_port)
               If i >= 0 Then
                  Try
                     ' Reads the character right after the match. A space or colon means a second
                     ' port follows; any other character skips this match. A match at the very end
                     ' of the line throws here, and the empty Catch skips it.
                     ipChar_atFirst = s_tmp.Substring(i + ip_port.Length, 1)
                     If ipChar_atFirst = " " Then
                        i = s_tmp.IndexOf(" ", i)
                     ElseIf ipChar_atFirst = ":" Then
                        i = s_tmp.IndexOf(":", i + ip_port.Length)
                     Else
                        Continue For
                     End If
                     i += 1
                     Dim i_space As Integer = s_tmp.IndexOf(" ", i)
                     If i_space >= 0 Then
                        s_port = s_tmp.Substring(i, i_space - i).Trim
                     Else
                        s_port = s_tmp.Substring(i, s_tmp.Length - i).Trim
                     End If
                     If Not IsNumeric(s_port) Then
                        s_tmp = s_tmp.Replace(":"c, " "c)
                        Do
                           s_tmp = s_tmp.Replace("  ", " ")
                        Loop While s_tmp.IndexOf("  ") >= 0
                        i = s_tmp.IndexOf(ip_port.Replace(":"c, " "c))
                        If i >= 0 Then
                           iii = s_tmp.Split(New Char() {" "c})
                           For ii_ = 0 To iii.Length - 1
                              If iii(ii_) = ip_port Then
                                 Exit For
                              End If
                           Next
                           For iii_ = ii_ - 1 To 0 Step -1
                              If IsNumeric(iii(iii_)) AndAlso Convert.ToUInt32(iii(iii_)) >= 80 Then
                                 s_port = iii(iii_)
                                 Exit For
                              End If
                           Next
                        End If
                     End If
                     If IsNumeric(s_port) Then
                        SyncLock oSyncLock_proxy_getPort
                           If Not alDic_proxyPort.ContainsKey(ip_port & ":" & s_port) Then
                              o_port = New ProxyPortPair
                              With o_port
                                 .ip_port = ip_port
                                 .port = s_port
                                 .first_proxy = p_proxy.proxy
                                 .proxy_level = EProxyLevel.Unknown
                                 .port_checked = EChecked.WaitForChecking
                              End With
                              alDic_proxyPort.Add(ip_port & ":" & s_port, o_port)
                              p_proxy.count_port_connected += 1
                              thisList_proxyPort_Set(o_port)
                              thisList_proxy_port_connected_SetData(p_proxy)
                              ' Writes the total number of pairs into the info grid row whose
                              ' label cell is empty.
                              thisList_proxy_SetData("", CStr(alDic_proxyPort.Count))
                           End If
                        End SyncLock
                        ' Lets the form handle pending messages between additions.
                        System.Windows.Forms.Application.DoEvents()
                     End If
                  Catch ex As Exception : End Try
               End If
            Next
         End If
      Next
   End Sub

   ''' <summary>
   ''' Sets column 1 of the first info-grid row whose column 0 equals p_rowByString. Calls from
   ''' worker threads are re-invoked on the UI thread, and no row matches leaves the grid unchanged.
   ''' </summary>
   Private Sub thisList_proxy_SetData(ByVal p_rowByString As String, ByVal p_value As String)
      If dgv_proxyInfo.InvokeRequired Then
         Dim d As New dlg_thisList_proxy_SetData(AddressOf thisList_proxy_SetData)
         Me.Invoke(d, New Object() {p_rowByString, p_value})
      Else
         SyncLock oSyncLock_thisList_proxy_SetData
            For Each o_row As DataGridViewRow In dgv_proxyInfo.Rows
               If o_row.Cells(0).Value = p_rowByString Then
                  o_row.Cells(1).Value = p_value
                  Exit For
               End If
            Next
         End SyncLock
      End If
   End Sub

   ''' <summary>
   ''' Appends one port-grid row from the pair's fields, with the last two cells blank. It marshals
   ''' to the UI thread like the other grid helpers.
   ''' </summary>
   Private Sub thisList_proxyPort_Set(ByVal p_proxy As ProxyPortPair)
      If dgv_proxyPort.InvokeRequired Then
         Dim d As New dlg_thisList_proxyPort_Set(AddressOf thisList_proxyPort_Set)
         Me.Invoke(d, New Object() {p_proxy})
      Else
         SyncLock oSyncLock_thisList_proxyPort_Add
            With p_proxy
               dgv_proxyPort.Rows.Add(.ip_port, .port, .hostOK, .checkCount, .proxy_level.ToString, String.Empty, "")
            End With
         End SyncLock
      End If
   End Sub

   ''' <summary>
   ''' Finds the row matching both ip_port and port, then writes the level text and colours. The
   ''' own-IP cell is shown only when myIP_ is positive, and the reason cell is filled only for
   ''' levels other than Dead and Unknown.
   ''' </summary>
   Private Sub thisList_proxyPort_UpdateIP(ByVal p_proxy As ProxyPortPair)
      If dgv_proxyPort.InvokeRequired Then
         Dim d As New dlg_thisList_proxyPort_UpdateIP(AddressOf thisList_proxyPort_UpdateIP)
         Me.Invoke(d, New Object() {p_proxy})
      Else
         SyncLock oSyncLock_thisList_proxyPort_Add
            With p_proxy
               For Each row As DataGridViewRow In dgv_proxyPort.Rows
                  If row.Cells("prt_c_ip_port").Value = p_proxy.ip_port AndAlso row.Cells("prt_c_port").Value = p_proxy.port Then
                     Select Case p_proxy.proxy_level
                        Case EProxyLevel.Transparent
                           row.Cells("prt_c_ip").Value = "Transparent"
                           row.Cells("prt_c_ip").Style.BackColor = Color.LightBlue
                        Case EProxyLevel.Anonymous
                           row.Cells("prt_c_ip").Value = "Elite"
                           row.Cells("prt_c_ip").Style.BackColor = Color.Yellow
                        Case EProxyLevel.Distorting
                           row.Cells("prt_c_ip").Value = "Disorting"
                           row.Cells("prt_c_ip").Style.BackColor = Color.Yellow
                        Case EProxyLevel.Elite
                           row.Cells("prt_c_ip").Value = "Elite"
                           row.Cells("prt_c_ip").Style.BackColor = Color.LawnGreen
                        Case EProxyLevel.Dead
                           row.Cells("prt_c_ip").Value = "Dead"
                           ' Dead and unknown results grey out the whole row, not just the level
                           ' cell.
                           row.DefaultCellStyle.BackColor = Color.Gray
                           row.Cells("prt_c_ip").Style.BackColor = Color.Red
                        Case Else
                           row.Cells("prt_c_ip").Value = "Unknown"
                           row.DefaultCellStyle.BackColor = Color.Gray
                           row.Cells("prt_c_ip").Style.BackColor = Color.Brown
                     End Select
                     If p_proxy.myIP_ > 0 Then
                        row.Cells("prt_c_myip").Value = p_proxy.myIP_
                     Else
                        row.Cells("prt_c_myip").Value = String.Empty
                     End If
                     row.Cells("prt_c_checked").Value = p_proxy.port_checked.ToString
                     If p_proxy.proxy_level <> EProxyLevel.Dead And p_proxy.proxy_level <> EProxyLevel.Unknown Then
                        row.Cells("prt_c_reason").Value = p_proxy.connectionType
                     End If
                     Exit For
                  End If
               Next
            End With
         End SyncLock
      End If
   End Sub

   ''' <summary>
   ''' Adds exactly one to the "proxyPort-c" cell of the first row whose proxy column text equals
   ''' the source's thread_No.
   ''' </summary>
   Private Sub thisList_proxy_port_connected_SetData(ByVal p_proxy As SourcePage)
      If dgv_proxyList.InvokeRequired Then
         Dim d As New dlg_thisList_proxy_port_connected_SetData(AddressOf thisList_proxy_port_connected_SetData)
         Me.Invoke(d, New Object() {p_proxy})
      Else
         SyncLock oSyncLock_thisList_proxylist
            For Each row As DataGridViewRow In dgv_proxyList.Rows
               If row.Cells(columnIndex_proxyList_proxy).Value.ToString = p_proxy.thread_No Then
                  row.Cells("prl_c_proxyPort-c").Value += 1
                  Exit For
               End If
            Next
         End SyncLock
      End If
   End Sub

   ''' <summary>
   ''' Same row lookup as the one-argument overload, but adds the given amount, which may be zero.
   ''' </summary>
   Private Sub thisList_proxy_port_connected_SetData(ByVal p_proxy As SourcePage, ByVal add As Integer)
      If dgv_proxyList.InvokeRequired Then
         Dim d As New dlg_thisList_proxy_port_connected_Add(AddressOf thisList_proxy_port_connected_SetData)
         Me.Invoke(d, New Object() {p_proxy, add})
      Else
         SyncLock oSyncLock_thisList_proxylist
            For Each row As DataGridViewRow In dgv_proxyList.Rows
               If row.Cells(columnIndex_proxyList_proxy).Value.ToString = p_proxy.thread_No Then
                  row.Cells("prl_c_proxyPort-c").Value += add
                  Exit For
               End If
            Next
         End SyncLock
      End If
   End Sub

   Private Sub thisList_proxy_SetChecked(ByVal p_proxy As SourcePage, ByVal proc_status As ProcessStatus)
      If dgv_proxyList.InvokeRequired Then
         Dim d As New dlg_thisList_proxy_SetChecked(AddressOf thisList_proxy_SetChecked)
         Me.Invoke(d, New Object() {p_proxy, proc_status})
      Else
         SyncLock oSyncLock_thisList_proxylist
            For Each row As DataGridViewRow In dgv_proxyList.Rows
               If row.Cells(columnIndex_proxyList_proxy).Value.ToString = p_proxy.thread_No Then
                  ' PageNotFound changes only the text and keeps the row's current colour.
                  Select Case proc_status
                     Case ProcessStatus.Unprocessed
                        row.Cells(columnIndex_proxyList_proxy_processed).Value = "Unprocessed"
                        row.DefaultCellStyle.BackColor = Color.White
                     Case ProcessStatus.Processing
                        row.Cells(columnIndex_proxyList_proxy_processed).Value = "Processing.."
                        row.DefaultCellStyle.BackColor = Color.Yellow
                     Case ProcessStatus.Processed
                        row.Cells(columnIndex_proxyList_proxy_processed).Value = "Processed"
                        row.DefaultCellStyle.BackColor = Color.LawnGreen
                     Case ProcessStatus.PageNotFound
                        row.Cells(columnIndex_proxyList_proxy_processed).Value = "Page not found"
                  End Select
               End If
            Next
         End SyncLock
      End If
   End Sub

   Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click

      ' On confirmation, closes firefox windows and stops every worker, then resets the counters,
      ' queues and grids.
      If MsgBox("Take all the settings, reopening and proxy button?", MsgBoxStyle.YesNo, app_name) = MsgBoxResult.Yes Then
         CloseBrowserWindows("firefox")
         Try
            ' Abort calls are wrapped in empty Catch blocks, so a thread that was never created or
            ' has already ended does not stop the reset.
            t_checkAnon.Abort()
         Catch ex As Exception : End Try
         For i As Integer = 0 To proxies_countSimultaneous - 1
            Try
               theShellerProxy(i).Abort()
            Catch ex As Exception : End Try
         Next
         If useTor Then
            For i As Integer = 0 To tor_countSimultaneous - 1
               Try
                  theShellerP(i).Abort()
               Catch ex As Exception : End Try
            Next
         End If
         ' Each counter and dictionary is cleared under the same lock its users take, so a worker
         ' still inside a locked block finishes before the data is wiped.
         SyncLock sm_gotExceptionCounter
            ei_gotExceptionCounter = 0
         End SyncLock
         SyncLock oSyncLock_getTorPort
            gi_torPort = 0
         End SyncLock
         SyncLock oSyncLock_getProxyNo
            gi_proxyNo = 0
         End SyncLock
         SyncLock oSyncLock_getPortNo
            gi_portNo = 0
         End SyncLock
         SyncLock oSyncLock_getProxyCount_processed
            alDic_proxys_processed.Clear()
         End SyncLock
         SyncLock oSyncLock_getProxyCount
            alDic_proxys.Clear()
         End SyncLock

         SyncLock oSyncLock_proxy_getPort
            alDic_proxyPort.Clear()
         End SyncLock

         ma_clearProxyList()
         ma_clearProxyInfo()
         dgv_proxyPort.Rows.Clear()
         btn_action.Text = "START"


         ma_tableLayoutPanelControlsEnabled(True, False, True, True)
         ma_tableLayoutPanelControlsVisible(True, True, True, True)
         ma_tableLayoutPanelColumnEnabled(False, False, False, False, False)

         DoStatusText(app_waitingForOperate)
         ' The saving flag is cleared last, after all lists are empty. Any thread still polling it
         ' resumes only against the reset state.
         ei_gotException = Exceptions.none
      End If
   End Sub

End Class
