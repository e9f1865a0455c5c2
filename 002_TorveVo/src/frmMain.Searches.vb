' Code-behind for the main form's search list: users add searches to a grid, start, pause or
' resume a background scrape over them, watch row status and log text update from worker threads,
' and export each finished search. ButtonStart_Click turns every grid row into a queued
' clsExtraction and starts the CAStart thread. Worker code reports back through the Do* helpers,
' which re-enter themselves on the UI thread via Invoke when called off it. ExportResults then
' copies the current extraction's records into a database file, optionally converts it to Excel,
' and can merge it into a combined file. Shared grid and status updates are serialized by two lock
' objects.
Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports LanlezaCore

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Members"
    'these are all the MEMBERS variables that are used throughout the form
    Dim m_oGridSync As Object

    ''' <summary>
    ''' Created on the first Add Search click and reused afterwards, so its fields are reset before
    ''' each ShowDialog.
    ''' </summary>
    Dim m_oFrmAddSearch As frmAddSearch

    ''' <summary>
    ''' Opens, fills, converts and merges the export database files in ExportResults.
    ''' </summary>
    Private m_oExport As clsExport

    ''' <summary>
    ''' Cleared and refilled from the grid rows each time a run starts from idle.
    ''' </summary>
    Private m_oScrapeQueue As clsScrapeQueue

    'this is reserved for opening a thread (we open 1 thread called CAStart)
    Private m_oThread As Threading.Thread

    'used to lock the Status Text
    Private m_oSyncStatusText As Object


#End Region 'the end of the members. not very interesting, is it?

#Region "Thread Shared UI updates"
    ''' <summary>
    ''' Refreshes the grid row whose Id matches the current extraction, re-entering itself on the UI
    ''' thread when called from the worker. Only the first matching row is updated, and any
    ''' exception is swallowed so a bad cell value cannot stop the scrape.
    ''' </summary>
    Private Sub DoSetSearchListRowValues()
        If GridMain.InvokeRequired Then
            Dim d As New SetSearchListRowValues(AddressOf DoSetSearchListRowValues)
            Me.Invoke(d)
        Else
            Dim dateCulture As New System.Globalization.CultureInfo("en-US")
            Dim szStatus As String = String.Empty
            Dim dr As DataGridViewRow
            Try
                SyncLock m_oGridSync
                    With YPDataEngine.s_oExtraction
                        For Each dr In GridMain.Rows
                            ' Rows are matched by the text of the Id column, which
                            ' ButtonAddSearch_Click fills with the row's 1-based position.
                            If dr.Cells("GridColumnId").Value.ToString() = .m_iId Then
                                ' States other than these four leave the status text empty.
                                Select Case .m_eState
                                    Case EKeywordsScrapeState.SCRAPE_STATE_INPROGRESS
                                        szStatus = "Scraping"
                                    Case EKeywordsScrapeState.SCRAPE_STATE_COMPLETE
                                        szStatus = "Complete"
                                    Case EKeywordsScrapeState.SCRAPE_STATE_PROCESSING
                                        szStatus = "Processing"
                                    Case EKeywordsScrapeState.SCRAPE_STATE_QUEUED
                                        szStatus = "Queued"
                                End Select

                                ' An empty next URL means no further page, so the index-page
                                ' column is blanked rather than derived.
                                If .m_szUrlNext = "" Then
                                    .m_szIndexPage = ""
                                Else
                                    .m_szIndexPage = YPDataEngine.s_oYPEngine.GetPageFromUrl(.m_szUrlNext)
                                End If

                                ' Zero or negative expected records show as a blank cell rather
                                ' than 0.
                                If .m_iRecordsExpected > 0 Then
                                    dr.SetValues(.m_iId.ToString, PageURL(.m_szUrlBase), .m_szName, .m_szPageStart, .m_szPageEnd, .m_dtStart.ToString("g", dateCulture), .m_iRecordsExpected, .m_iRecordsExtracted, .m_iRecordsExtractedUnique, m_iTotalRecords, .m_szIndexPage, szStatus, Now.ToString("g", dateCulture))
                                Else
                                    dr.SetValues(.m_iId.ToString, PageURL(.m_szUrlBase), .m_szName, .m_szPageStart, .m_szPageEnd, .m_dtStart.ToString("g", dateCulture), "", .m_iRecordsExtracted, .m_iRecordsExtractedUnique, m_iTotalRecords, .m_szIndexPage, szStatus, Now.ToString("g", dateCulture))
                                End If

                                Select Case .m_eState
                                    Case EKeywordsScrapeState.SCRAPE_STATE_INPROGRESS
                                        dr.DefaultCellStyle.BackColor = Drawing.Color.Yellow
                                        ' Keeps the running row near the top: with the row at
                                        ' index 5 the grid scrolls so index 4 is first shown,
                                        ' putting the row second; rows 0 to 2 cause no scroll.
                                        If dr.Index >= 3 Then GridMain.FirstDisplayedScrollingRowIndex = dr.Index - 1
                                    Case EKeywordsScrapeState.SCRAPE_STATE_COMPLETE
                                        dr.DefaultCellStyle.BackColor = Drawing.Color.LawnGreen
                                    Case Else
                                        dr.DefaultCellStyle.BackColor = Drawing.Color.White
                                End Select
                                Exit For
                            End If
                        Next
                    End With
                End SyncLock
            Catch ex As Exception
                szStatus = szStatus
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Puts the current keyword into LabelKeyword; any control on the form would do for the
    ''' InvokeRequired test, since they share one UI thread.
    ''' </summary>
    Private Sub DoSetSearchListRowKeyword(ByVal e As String)
        If ButtonStart.InvokeRequired Then
            Dim d As New SetSearchListRowKeyword(AddressOf DoSetSearchListRowKeyword)
            Me.Invoke(d, New Object() {e})
        Else
            LabelKeyword.Text = e
        End If
    End Sub

    ''' <summary>
    ''' Appends a log line to DisplayMain, optionally prefixed with the time and followed by CrLf.
    ''' The thread id and colour parameters are passed along on the Invoke but not otherwise used.
    ''' szDate builds a copy of the appended text that is not read afterwards.
    ''' </summary>
    Public Sub DoDisplayMain(ByVal iThreadid As Integer, ByVal szData As String, ByVal TextColor As Drawing.Color, ByVal bDisplayDateTime As Boolean, ByVal bDisplayCrLf As Boolean)
        Dim szDate As String
        If DisplayMain.InvokeRequired Then
            Try
                Dim d As New DoDisplayMainCallBack(AddressOf DoDisplayMain)
                Me.Invoke(d, New Object() {iThreadid, szData, TextColor, bDisplayDateTime, bDisplayCrLf})
            Catch ex As Exception
                Debug.Assert(1 = 1)
            End Try
        Else
            Try
                szDate = String.Empty

                'Trim the textbox if it gets too big
                If DisplayMain.TextLength >= 100 * 96 Then
                    ' Once the box reaches 9600 characters the older half is dropped: at 9601
                    ' characters iLen is 4800 and only the last 4800 are kept, with the caret
                    ' moved to the end.
                    Dim iLen As Integer = DisplayMain.TextLength \ 2
                    DisplayMain.Text = DisplayMain.Text.Substring(DisplayMain.TextLength - iLen, iLen)
                    DisplayMain.SelectionStart = DisplayMain.TextLength
                End If

                If bDisplayDateTime = True Then
                    szDate = Now.ToString("G")
                    DisplayMain.AppendText(szDate)
                    szDate += ": "
                    DisplayMain.AppendText(": ")
                End If

                szDate += szData
                DisplayMain.AppendText(szData)
                If bDisplayCrLf = True Then
                    szDate += ControlChars.CrLf
                    DisplayMain.AppendText(ControlChars.CrLf)
                End If
                ' Scrolls so the newest text stays visible after each append.
                DisplayMain.ScrollToCaret()
            Catch ex As Exception
                Debug.Assert(1 = 1)
            End Try
        End If
    End Sub

    Public Sub DoDisplayProxyList(ByVal iThreadid As Integer, ByVal szData As String, ByVal TextColor As Drawing.Color, ByVal bDisplayDateTime As Boolean, ByVal bDisplayCrLf As Boolean)
    End Sub

    ''' <summary>
    ''' Returns the row count of GridListItems; the Invoke result comes back as Object and is
    ''' converted to Integer on return.
    ''' </summary>
    Private Function DoGetListItemsCount() As Integer
        If GridListItems.InvokeRequired Then
            Dim d As New DoGetListItemsCountCallBack(AddressOf DoGetListItemsCount)
            Return Me.Invoke(d)
        Else
            Return GridListItems.Rows.Count
        End If
    End Function

    ''' <summary>
    ''' Shows one line of status text. Before display, CrLf pairs are removed and =, &amp; and %
    ''' become -, # and /, so "a=b&amp;c%" shows as "a-b#c/"; text of 255 characters or more is cut
    ''' to its first 255.
    ''' </summary>
    Public Sub DoStatusText(ByVal szText As String)
        Dim szNewText As String
        If StatusStripMain.InvokeRequired Then
            Dim d As New DoStatusTextCallBack(AddressOf DoStatusText)
            Me.Invoke(d, New Object() {szText})
        Else
            szNewText = szText.Replace(vbCrLf, String.Empty).Replace("="c, "-"c).Replace("&"c, "#"c).Replace("%"c, "/"c)
            SyncLock m_oSyncStatusText
                If szNewText.Length >= 255 Then
                    ToolStripStatusText.Text = szNewText.Substring(0, 255)
                Else
                    ToolStripStatusText.Text = szNewText
                End If
            End SyncLock
        End If
    End Sub

    ''' <summary>
    ''' Sets the license group caption only when upgrade.ini exists in the startup folder; otherwise
    ''' the call does nothing.
    ''' </summary>
    Private Sub DoSetOptionsGroupText(ByVal e As String)
        If StatusStripMain.InvokeRequired Then
            Dim d As New DoSetOptionsGroupTextCallBack(AddressOf DoSetOptionsGroupText)
            Me.Invoke(d, New Object() {e})
        Else
            If File.Exists(Application.StartupPath + "\upgrade.ini") Then
                SyncLock m_oSyncStatusText
                    GroupControlLicense.Text = e
                End SyncLock
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' When the first marker is found the search for the second begins three characters past it,
    ''' and the URL is cut just before the second; if either is missing the URL comes back whole.
    ''' </summary>
    Private Function TrimUrl(ByVal szUrl As String) As String
        Dim iPos As Integer = szUrl.IndexOf("")
        If iPos >= 0 Then
            iPos = iPos + 3
            iPos = szUrl.IndexOf("", iPos)
            If iPos >= 0 Then
                Return szUrl.Substring(0, iPos)
            End If
            Return szUrl
        End If
        Return szUrl
    End Function

    Private Sub ButtonExport_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Trial licenses get a message instead of an export.
        If m_oLicense.m_eLicenseMode = ELicenseMode.LICENSE_MODE_TRIAL Then
            MsgBox("", MsgBoxStyle.Information, m_szAppProductName)
        Else
            ' The export only goes past the template file when the current extraction has at least
            ' one unique record.
            ExportResults(True, IIf(YPDataEngine.s_oExtraction.m_iRecordsExtractedUnique > 0, True, False))
            ' The summary row is found by position, relying on Ids being 1-based row numbers as
            ' assigned when searches are added.
            GenerateSummary(GridMain.Rows(YPDataEngine.s_oExtraction.m_iId - 1))
        End If
    End Sub

    ''' <summary>
    ''' Writes the current extraction to a per-search database file built from its name, and
    ''' optionally to Excel. When the name marks a combined search, the file is then merged into a
    ''' shared combined file and deleted if the merge succeeds. With bHasRecords False only the
    ''' empty template file is written. Errors are reported only when bShowMessage is True.
    ''' </summary>
    Private Sub ExportResults(ByVal bShowMessage As Boolean, ByVal bHasRecords As Boolean)
        Dim bCombined, bOverwrite, bRetry As Boolean
        Dim szCombinedExcel, szCombinedFile, szExcelFile As String
        Dim szFile As String = String.Empty
        szExcelFile = String.Empty
        szCombinedFile = String.Empty
        szCombinedExcel = String.Empty
        bCombined = False
        bRetry = False
        bOverwrite = False
        Try
            With YPDataEngine.s_oExtraction
                If .m_szName.IndexOf("") >= 0 Then
                    bCombined = True
                End If
                ' Both the export folder and its subfolder are created on demand before any file
                ' is written.
                If Not Directory.Exists(m_szOptionExportFolder) Then
                    Directory.CreateDirectory(m_szOptionExportFolder)
                End If
                If Not Directory.Exists(m_szOptionExportFolder & "") Then
                    Directory.CreateDirectory(m_szOptionExportFolder & "")
                End If

                If bCombined Then
                    If .m_szName.ToLower().IndexOf("") >= 0 Then
                        bOverwrite = True
                    End If
                    szFile = m_szOptionExportFolder & "" & .m_szName & ""
                    If m_eOptionExportFormat = EExportFileFormat.EXPORT_FORMAT_EXCEL Then
                        ' The combined file name comes from the part of the search name before the
                        ' marker, so several searches sharing that prefix merge into one file.
                        szCombinedFile = m_szOptionExportFolder & "" & .m_szName.Substring(0, .m_szName.IndexOf("")) & ""
                        szCombinedExcel = m_szOptionExportFolder & "" & .m_szName.Substring(0, .m_szName.IndexOf("")) & ""
                    Else
                        szCombinedFile = m_szOptionExportFolder & "" & .m_szName.Substring(0, .m_szName.IndexOf("")) & ""
                        szCombinedExcel = String.Empty
                    End If
                ElseIf m_eOptionExportFormat = EExportFileFormat.EXPORT_FORMAT_EXCEL Then
                    szFile = m_szOptionExportFolder & "" & .m_szName & ""
                    szExcelFile = m_szOptionExportFolder & "" & .m_szName & ""
                    DoStatusText("" & szExcelFile & "")
                Else
                    szFile = m_szOptionExportFolder & "" & .m_szName & ""
                    szExcelFile = String.Empty
                    DoStatusText("" & szFile & "")
                End If
            End With
            Application.DoEvents()

            ' Writing the template file repeats for as long as the user picks Retry; Cancel ends
            ' the export with nothing written.
            Do
                bRetry = False
                If SaveEmbeddedFile("", szFile) <> ErrorCode.ERR_SUCCESS Then
                    If MsgBox("" & szFile & "", MsgBoxStyle.RetryCancel Or MsgBoxStyle.Information) = MsgBoxResult.Retry Then
                        bRetry = True
                    Else
                        Return
                    End If
                End If
            Loop While bRetry

            If Not bHasRecords Then
                If bShowMessage Then
                    MsgBox("" & m_szOptionExportFolder & "", MsgBoxStyle.OkOnly, m_szAppProductName)
                End If
                Return
            End If

            ' If the database cannot be opened nothing further happens, not even the completion
            ' message.
            If m_oExport.OpenDatabase(szFile) = ErrorCode.ERR_SUCCESS Then
                m_oExport.SaveRecords()
                m_oExport.CloseDatabase()
                ' OrElse short-circuits here, so ExportToExcel runs only after
                ' CreateExcelFile succeeds, and a failure of either is reported.
                If m_eOptionExportFormat = EExportFileFormat.EXPORT_FORMAT_EXCEL AndAlso szExcelFile <> String.Empty AndAlso (m_oExport.CreateExcelFile(szExcelFile) <> ErrorCode.ERR_SUCCESS OrElse m_oExport.ExportToExcel(szFile, szExcelFile) <> ErrorCode.ERR_SUCCESS) Then
                    MsgBox("", MsgBoxStyle.OkOnly, m_szAppProductName)
                    Return
                End If

                If bCombined Then
                    If m_eOptionExportFormat = EExportFileFormat.EXPORT_FORMAT_EXCEL Then
                        DoStatusText("" & szCombinedExcel & "")
                    Else
                        DoStatusText("" & szCombinedFile & "")
                    End If
                    ' In overwrite mode an existing combined file is deleted first; a failed
                    ' delete is ignored and the merge then runs against the old file.
                    If bOverwrite AndAlso File.Exists(szCombinedFile) Then
                        Try
                            File.Delete(szCombinedFile)
                        Catch ex As Exception
                        End Try
                    End If
                    ' A new combined file starts from the template and restarts record numbering
                    ' at 1.
                    If Not File.Exists(szCombinedFile) Then
                        SaveEmbeddedFile("", szCombinedFile)
                        m_oExport.m_iNextId = 1
                    End If
                    If m_oExport.MergeDatabases(szCombinedFile, szCombinedExcel, bOverwrite) = ErrorCode.ERR_SUCCESS Then
                        m_oExport.DeleteDatabase(szFile)
                    End If
                    ' Reset follows every combined merge, whether or not the merge succeeded.
                    m_oExport.Reset()
                End If

                If bShowMessage Then
                    MsgBox("" & m_szOptionExportFolder & "", MsgBoxStyle.OkOnly, m_szAppProductName)
                End If
                DoStatusText("")
            End If
        Catch ex As Exception
            If bShowMessage Then
                MsgBox("", MsgBoxStyle.OkOnly, m_szAppProductName)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Opens the add-search dialog and appends its result as a new grid row. Basic edition stops at
    ''' 5 rows.
    ''' </summary>
    Private Sub ButtonAddSearch_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim bFound As Boolean
        Dim iRecords As Integer
        Dim szUrl As String = String.Empty
        Dim szPageUrl As String = String.Empty
        iRecords = 0
        Dim szName As String = String.Empty
        bFound = False

        If m_oLicense.m_eAppEdition = EAppEdition.APP_EDITION_BASIC AndAlso GridMain.Rows.Count >= 5 Then
            MsgBox("" & 5 & "", MsgBoxStyle.Information, m_szAppProductName)
            Return
        End If

        If m_oFrmAddSearch Is Nothing Then
            m_oFrmAddSearch = New frmAddSearch
        End If
        m_oFrmAddSearch.SetCaption("")
        ' -1 marks that the dialog has not reported a record count yet; the dialog is reused, so
        ' this clears the previous value.
        m_oFrmAddSearch.m_iRecords = -1
        m_oFrmAddSearch.ShowDialog()

        If m_eProxyOption <> EProxyOption.PROXY_OPTION_NONE Then
            DeleteYPCache(False, False)
        End If

        ' An empty URL means the dialog was closed without a search, so no row is added.
        If m_oFrmAddSearch.m_szUrl = String.Empty Then
            Return
        End If

        iRecords = m_oFrmAddSearch.m_iRecords
        szName = m_oFrmAddSearch.TextSearchName.Text
        szUrl = m_oFrmAddSearch.m_szUrl
        Dim szPageEnd As String
        Dim szPageStart As String = m_oFrmAddSearch.m_szPageStart
        szPageEnd = m_oFrmAddSearch.m_szPageEnd

        ' When the URL already points at the chosen start page, the index page the dialog holds is
        ' written to the cache under that URL's cache name.
        If YPDataEngine.s_oYPEngine.GetPageFromUrl(szUrl) = szPageStart Then
            YelloCore.modGlobal.WriteIndexPageToCacheFolder(YPDataEngine.s_oYPEngine.GetCacheName(szUrl), szPageStart, m_oFrmAddSearch.m_szIndexPage)
        End If

        szPageUrl = PageURL(szUrl)
        If iRecords > 0 Then
            ' The new Id is the current row count plus one, so the first row gets 1; clearing the
            ' grid restarts numbering.
            GridMain.Rows.Add(GridMain.Rows.Count + 1, szPageUrl, szName, szPageStart, szPageEnd, String.Empty, iRecords)
        Else
            GridMain.Rows.Add(GridMain.Rows.Count + 1, szPageUrl, szName, szPageStart, szPageEnd, String.Empty, "")
        End If
    End Sub

    ''' <summary>
    ''' Turns a URL into the form shown in the grid with a single text replacement; used both when
    ''' rows are added and when they are refreshed, so the two stay the same.
    ''' </summary>
    Private Function PageURL(ByVal szUrl As String) As String
        Dim szResult As String = String.Empty
        szResult = szUrl.Replace("", "")
        Return szResult
    End Function

    Private Sub ButtonClear_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Clears the cache folder as well as the grid.
        ClearCacheFolder()
        GridMain.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Drives the run state: from idle it builds the queue and starts the worker, from running it
    ''' pauses, and from paused it resumes. A click while stopping does nothing.
    ''' </summary>
    Private Sub ButtonStart_Click(ByVal sender As Object, ByVal e As EventArgs)
        If GridMain.Rows.Count = 0 Then
            Return
        End If

        ' Non-trial runs that export to Access must pass the ACE driver check before anything
        ' starts.
        If m_oLicense.m_eLicenseMode <> ELicenseMode.LICENSE_MODE_TRIAL AndAlso m_eOptionExportFormat = EExportFileFormat.EXPORT_FORMAT_ACCESS AndAlso CheckAndPromptAceDriverInstall() <> ErrorCode.ERR_SUCCESS Then
            Return
        End If

        Dim oExtraction As clsExtraction
        Dim dr As DataGridViewRow

        Select Case m_eAppState
            Case EAppState.APP_STATE_IDLE
                If CheckSettings() <> ErrorCode.ERR_SUCCESS Then
                    Return
                End If
                If m_oLicense.m_eLicenseMode = ELicenseMode.LICENSE_MODE_TRIAL Then
                    MsgBox(YPDataEngine.s_oYPEngine.GetTrialMessage(), MsgBoxStyle.Information, m_szAppProductName)
                End If

                ' The current extraction and the queue are reset so a new run never mixes with the
                ' previous one.
                YPDataEngine.s_oExtraction.Reset()
                m_oScrapeQueue.Clear()

                For Each dr In GridMain.Rows
                    oExtraction = New clsExtraction
                    With oExtraction
                        ' The Id cell must hold an integer; anything else throws here, before the
                        ' worker starts.
                        .m_iId = Convert.ToInt32(dr.Cells("GridColumnId").Value.ToString())
                        .m_eState = EKeywordsScrapeState.SCRAPE_STATE_QUEUED
                        .m_szName = dr.Cells("").Value.ToString()
                        .m_szUrlBase = dr.Cells("").Value.ToString().Replace("", String.Empty)
                        .m_szPageStart = dr.Cells("").Value.ToString()
                        .m_szPageEnd = dr.Cells("").Value.ToString()
                        ' The first URL to scrape is built from the base URL and the start page.
                        .m_szUrlNext = YPDataEngine.s_oYPEngine.GetScrapeUrl(.m_szUrlBase, .m_szPageStart)
                        .m_dtStart = DateTime.MinValue
                    End With
                    m_oScrapeQueue.Add(oExtraction)
                    dr.Cells("").Value = "Queued"
                Next

                m_eAppState = EAppState.APP_STATE_RUNNING
                ' The worker is a background thread, so it does not keep the process alive when
                ' the form closes.
                m_oThread = New Threading.Thread(AddressOf CAStart)
                m_oThread.IsBackground = True
                m_oThread.Start()
                ButtonStart.Text = ""
                EnableToolbarButtons(False, False, False, False, False, False, False, True, False)
                EnableMenuItems(True, False, False, False, False, False, False, False)

            Case EAppState.APP_STATE_RUNNING
                ButtonStart.Text = ""
                ' Pausing only changes the state and the buttons; the thread is neither stopped
                ' nor joined here.
                m_eAppState = EAppState.APP_STATE_PAUSED
                EnableToolbarButtons(False, False, False, True, True, True, True, True, True)
                EnableMenuItems(True, True, True, True, True, True, True, True)

            Case EAppState.APP_STATE_PAUSED
                ' With no worker thread the proxy list is checked and a new thread started;
                ' otherwise the existing thread resumes through the state change alone.
                If m_oThread Is Nothing Then
                    If CheckIfProxyListIsGood(m_szProxyListPath) <> ErrorCode.ERR_SUCCESS Then
                        Return
                    End If
                    m_eAppState = EAppState.APP_STATE_RUNNING
                    m_oThread = New Threading.Thread(AddressOf CAStart)
                    m_oThread.IsBackground = True
                    m_oThread.Start()
                Else
                    m_eAppState = EAppState.APP_STATE_RUNNING
                End If
                ButtonStart.Text = ""
                EnableToolbarButtons(False, False, False, True, False, False, False, True, False)
                EnableMenuItems(True, False, False, False, False, False, False, False)

            Case EAppState.APP_STATE_STOPPING
        End Select
    End Sub

End Class
