Imports System.IO
Imports System.Threading
Imports LanlezaCore.modLicense

''' <summary>
''' Routines that the other frmMain files call.
''' </summary>
Partial Public Class frmMain

#Region "Callbacks"

    ''' <summary>
    ''' Each delegate has the exact signature of a routine that re-calls itself through Me.Invoke
    ''' when it runs off the UI thread. EnableToolbarButtons reuses ToggleUIButtonsCallBack because
    ''' it takes the same nine Boolean values.
    ''' </summary>
    Private Delegate Sub DisplayAppStateClosingCallBack()
    Private Delegate Sub DisplayAppStatePauseCallBack(ByVal bValue As Boolean)
    Private Delegate Sub DisplayMainDbCallBack(ByVal oLead As clsLead, ByVal szName As String, ByVal szPhone As String, ByVal szPhoneSource As String, ByVal szLeadDetailPageUrlGuess As String)
    Private Delegate Sub DisplayMessageFeatureExpiredCallBack()
    Private Delegate Sub DisplayProxyListFileCallBack()
    Private Delegate Sub DisplayProxyListItemCallBack(ByVal iWorkerId As Integer, ByVal szProxy As String, ByVal dtProxyDate As Date, ByVal szHttpStatus As HTTPINET_STATUS)
    Private Delegate Sub DoDisplayMainCallBack(ByVal iThreadid As Integer, ByVal szData As String, ByVal TextColor As Drawing.Color, ByVal bDisplayDateTime As Boolean, ByVal bDisplayCrLf As Boolean)
    Private Delegate Function DoGetListItemsCountCallBack() As Integer
    Private Delegate Sub DoSetOptionsGroupTextCallBack(ByVal e As String)
    Private Delegate Sub DoSetTotalCountCallback(ByVal szId As String, ByVal szCount As String)
    Private Delegate Sub DoStatusTextCallBack(ByVal szText As String)
    Private Delegate Sub SetSearchListRowKeyword(ByVal e As String)
    Private Delegate Sub SetSearchListRowValues()
    Private Delegate Sub ToggleUIButtonsCallBack(ByVal bBtnStart As Boolean, ByVal bBtnStop As Boolean, ByVal bBtnClear As Boolean, ByVal bGrpboxStatus As Boolean, ByVal bBtnPause As Boolean, ByVal bBtnResume As Boolean, ByVal bBtnExport As Boolean, ByVal bBtnSettings As Boolean, ByVal bBtnExit As Boolean)
    Private Delegate Sub ToggleUIOptionsCallBack(ByVal bCategory As Boolean, ByVal bLocation As Boolean, ByVal bPageStart As Boolean, ByVal bPageEnd As Boolean, ByVal bRecordsMax As Boolean, ByVal bProxyOption As Boolean, ByVal bIndexPageOnly As Boolean, ByVal bWebsiteExtract As Boolean)
    Private Delegate Sub UpdateFormTitleStateCallBack()
    Private Delegate Sub SimpleTextCallBack(ByVal szText As String)

#End Region

#Region "Title, state and controls"

    ''' <summary>
    ''' Window title: product name and version, the licence state and edition, and while a search
    ''' runs its name and counts.
    ''' </summary>
    Private Sub UpdateFormTitleState()
        ' Invoke is synchronous, so a worker thread blocks until the UI thread has rebuilt the
        ' title. The Return stops the body from running a second time on the calling thread.
        If Me.InvokeRequired Then
            Me.Invoke(New UpdateFormTitleStateCallBack(AddressOf UpdateFormTitleState))
            Return
        End If
        clsAppCaption.Current.m_szProductName = m_szAppProductName
        clsAppCaption.Current.m_szProductVersion = m_szAppProductVersion
        clsAppCaption.Current.m_eLicenseMode = m_oLicense.m_eLicenseMode
        ' The result is the caption from clsAppCaption plus the edition in parentheses. For
        ' example, with edition Pro, a search named "plumbers", 12 unique records and 50 expected,
        ' a running search appends " - plumbers: 12/50" to "caption (Pro)".
        Dim szTitle As String = clsAppCaption.Current.GetCaption() & " (" & m_oLicense.m_eAppEdition.ToString & ")"
        ' Both conditions must hold. An idle state, or a run whose extraction has no name yet,
        ' leaves the title without the search part.
        If m_eAppState <> EAppState.APP_STATE_IDLE AndAlso m_oExtraction.m_szName <> String.Empty Then
            szTitle &= " - " & m_oExtraction.m_szName & ": " & m_oExtraction.m_iRecordsExtractedUnique & "/" & m_oExtraction.m_iRecordsExpected
        End If
        Me.Text = szTitle
        ' The total-count label is refreshed here as well, so every caller that updates the title
        ' also shows the current m_iTotalRecords.
        lblTotalCount.Text = m_iTotalRecords.ToString
    End Sub

    Private Sub SetMainTitleTag()
        UpdateFormTitleState()
    End Sub

    ''' <summary>
    ''' The nine command states of frmMain.WebsiteScrape.vb are ToggleUI's nine buttons.
    ''' </summary>
    Private Sub SetControlsState(ByVal bStart As Boolean, ByVal bStop As Boolean, ByVal bClear As Boolean, ByVal bStatus As Boolean, ByVal bPause As Boolean, ByVal bResume As Boolean, ByVal bExport As Boolean, ByVal bSettings As Boolean, ByVal bExit As Boolean)
        ToggleUI(bStart, bStop, bClear, bStatus, bPause, bResume, bExport, bSettings, bExit)
    End Sub

    ''' <summary>
    ''' frmMain.Searches.vb's own buttons, as its three calls use the values: the 1st is Add
    ''' search, the 3rd Clear, the 7th Export and the 8th the start/pause/resume button; the other
    ''' values have no button of that set. Stop is not one of them and stays clickable during a run.
    ''' </summary>
    Private Sub EnableToolbarButtons(ByVal bAddSearch As Boolean, ByVal b2 As Boolean, ByVal bClear As Boolean, ByVal b4 As Boolean, ByVal b5 As Boolean, ByVal b6 As Boolean, ByVal bExport As Boolean, ByVal bStart As Boolean, ByVal b9 As Boolean)
        ' Marshals all nine values unchanged. Only four of them reach a control below, and the
        ' rest are accepted so the signature matches ToggleUIButtonsCallBack.
        If ButtonStart.InvokeRequired Then
            Me.Invoke(New ToggleUIButtonsCallBack(AddressOf EnableToolbarButtons), bAddSearch, b2, bClear, b4, b5, b6, bExport, bStart, b9)
            Return
        End If
        cmdKeywordsAdd.Enabled = bAddSearch
        cmdResetAll.Enabled = bClear
        cmdExport.Enabled = bExport
        ButtonStart.Enabled = bStart
    End Sub

    Private Sub EnableMenuItems(ByVal bCategory As Boolean, ByVal bLocation As Boolean, ByVal bPageStart As Boolean, ByVal bPageEnd As Boolean, ByVal bRecordsMax As Boolean, ByVal bProxyOption As Boolean, ByVal bIndexPageOnly As Boolean, ByVal bWebsiteExtract As Boolean)
        ' With eight Boolean arguments, this call resolves to the ToggleUI overload for the option
        ' flags, not to the nine-value button overload.
        ToggleUI(bCategory, bLocation, bPageStart, bPageEnd, bRecordsMax, bProxyOption, bIndexPageOnly, bWebsiteExtract)
    End Sub

    ''' <summary>
    ''' The idle state of the commands, after a run or a reset.
    ''' </summary>
    Private Sub EnableDisableControlForExtract()
        ' In the button order Start, Stop, Clear, Status, Pause, Resume, Export, Settings, Exit,
        ' only Pause and Resume are left disabled.
        ToggleUI(True, True, True, True, False, False, True, True, True)
        ' All eight option flags are turned back on.
        ToggleUI(True, True, True, True, True, True, True, True)
        ' Every toolbar button of the Searches set is enabled again, including the
        ' Start/pause/resume button.
        EnableToolbarButtons(True, True, True, True, True, True, True, True, True)
    End Sub

    Private Sub ResetMainCompGUI(ByVal bStart As Boolean, ByVal bStop As Boolean, ByVal bClear As Boolean, ByVal bStatus As Boolean, ByVal bPause As Boolean, ByVal bResume As Boolean, ByVal bExport As Boolean, ByVal bSettings As Boolean, ByVal bExit As Boolean)
        ToggleUI(bStart, bStop, bClear, bStatus, bPause, bResume, bExport, bSettings, bExit)
        ' The status group loses its caption before the title is rebuilt, so an old run's text
        ' does not stay visible.
        grpboxStatus.Text = String.Empty
        UpdateFormTitleState()
    End Sub

    Private Sub SetKeywordsScrapeControlState(ByVal eState As EKeywordsScrapeState)
        ' The state is stored on m_oKeywords before the row is written. For a search named
        ' "plumbers", the row then reads "plumbers " followed by the enum member's name.
        m_oKeywords.m_eState = eState
        DoSetSearchListRowKeyword(m_oKeywords.m_szName & " " & eState.ToString)
    End Sub

    Private Sub DisplayActivity(ByVal szText As String)
        ' Worker id 0 and black text are used for general activity lines, which are shown with a
        ' time stamp and end with a line break.
        DoDisplayMain(0, szText, Color.Black, True, True)
    End Sub

    Private Sub DoWorkerStatus(ByVal szText As String)
        ' The check is made on the status strip, but the call is marshalled through the form.
        ' Invoke waits, so the worker continues only after the label shows the text.
        If StatusStripMain.InvokeRequired Then
            Me.Invoke(New SimpleTextCallBack(AddressOf DoWorkerStatus), szText)
        Else
            slbExtractMode.Text = szText
        End If
    End Sub

    Private Sub UpdateFreeRunnerProgress(ByVal szText As String)
        ' This uses the same synchronous marshalling as DoWorkerStatus, but it writes to the
        ' second status label.
        If StatusStripMain.InvokeRequired Then
            Me.Invoke(New SimpleTextCallBack(AddressOf UpdateFreeRunnerProgress), szText)
        Else
            slbYPFreeRunner.Text = szText
        End If
    End Sub

    ''' <summary>
    ''' The trial chooser's scroll: the title is brought up to date while it is shown.
    ''' </summary>
    Private Sub frmMain_ScrollValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        UpdateFormTitleState()
    End Sub

#End Region

#Region "Licence"

    ''' <summary>
    ''' Critical features of an unregistered copy: the edition's Lite tools follow its edition.
    ''' </summary>
    Private Sub EnableCritical()
        SetEnb()
    End Sub

    Private Sub ShowRegisterReminder(ByVal bAtStart As Boolean, ByVal bHasRecords As Boolean)
        ' The reminder is a single activity line made of the product name and the licence mode's
        ' enum name.
        DoDisplayMain(0, m_szAppProductName & " " & m_oLicense.m_eLicenseMode.ToString, Color.Black, True, True)
    End Sub

    ''' <summary>
    ''' Internet time: no time source is named by this program, so none is read.
    ''' </summary>
    Private Function GetInternetDateTime(ByRef dtInternet As Date, ByVal iRetries As Integer) As ErrorCode
        ' dtInternet is never assigned, so a caller must treat the returned error as "no time
        ' available" and not read the date.
        Return ErrorCode.ERR_APP_FUNCTION_GENERIC_ERROR
    End Function

    Private Sub DoPeriodicLicenseRecheck()
        CheckLic()
    End Sub

    ''' <summary>
    ''' While a trial runs, the title is refreshed every minute.
    ''' </summary>
    Private Sub _ThreadProcLicenseCheck()
        Do
            ' The sleep comes before the check, so the first refresh happens one minute after the
            ' thread starts. A non-trial licence ends the loop after that first minute, without
            ' any refresh.
            Thread.Sleep(60000)
            ' The mode is re-read every minute, so a licence that changes from trial during the
            ' session stops the loop on the next pass.
            If m_oLicense.m_eLicenseMode <> ELicenseMode.LMTrial Then Exit Do
            ' This runs on the background thread and relies on UpdateFormTitleState marshalling
            ' itself to the UI thread.
            UpdateFormTitleState()
        Loop
    End Sub

#End Region

#Region "Settings"

    ''' <summary>
    ''' The options file: one "name=value" line per option.
    ''' </summary>
    Private ReadOnly Property OptionsFilePath() As String
        Get
            ' The file sits in the program's startup folder, so the options are shared by every
            ' user who runs this copy.
            Return Path.Combine(Application.StartupPath, "Options.ini")
        End Get
    End Property

    Private Function OptionValues() As Dictionary(Of String, String)
        ' Every setting is stored as text. Booleans use Boolean.ToString ("True"/"False"), which
        ' ReadOptionsFile turns back with CBool.
        Dim d As New Dictionary(Of String, String)
        d("ExtractIndexPageOnly") = m_bOptionExtractIndexPageOnly.ToString
        d("WebsiteGenericExtract") = m_bOptionWebsiteGenericExtract.ToString
        d("RecordsToExtractMax") = m_iOptionRecordsToExtractMax.ToString
        d("IndexPageTextLog") = m_bOptionYPIndexPageTextLog.ToString
        d("IndexPageImageLog") = m_bOptionYPIndexPageImageLog.ToString
        d("RemoveDupRecord") = m_bOptionRemoveDupRecord.ToString
        d("ExportFolder") = m_szOptionExportFolder
        ' The enum is written as its integer value, not its name, so ReadOptionsFile can restore
        ' it with CInt. Reordering the enum's members would change what a saved number means.
        d("ExportFormat") = CInt(m_eOptionExportFormat).ToString
        d("ExportFields") = m_szOptionExportFields
        d("FilterEmails") = m_szOptionFilterEmails
        ' Like ExportFormat, the proxy mode is saved as a number.
        d("ProxyOption") = CInt(m_eProxyOption).ToString
        d("ProxyInUseAddress") = m_szProxyInUseAddress
        d("ProxyListPath") = m_szProxyListPath
        d("ProxyListUpdateStatus") = m_bProxyListUpdateStatus.ToString
        d("ProxyOfflineForSuccessRateBelow") = m_iProxyOfflineForSuccessRateBelow.ToString
        d("LeadsDetectMobileFriendly") = m_bLeadsDetectMobileFriendly.ToString
        d("EmailNotifyEnabled") = m_bEmailNotifyEnabled.ToString
        ' Text values are written as they are. A value holding a line break would be split across
        ' lines and read back wrongly, because the file is read line by line.
        d("EmailRecipients") = m_szEmailRecipientEmails
        Return d
    End Function

    Private Sub WriteOptionsFile()
        Try
            Dim oLines As New List(Of String)
            ' Each entry becomes one "key=value" line. A value may itself contain "=", because the
            ' reader splits only at the first one.
            For Each kv As KeyValuePair(Of String, String) In OptionValues()
                oLines.Add(kv.Key & "=" & kv.Value)
            Next
            ' WriteAllLines replaces the whole file, so options missing from OptionValues are
            ' dropped from it.
            File.WriteAllLines(OptionsFilePath, oLines.ToArray)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ReadOptionsFile()
        ' With no file, every option keeps its current in-memory value.
        If Not File.Exists(OptionsFilePath) Then Return
        Dim d As New Dictionary(Of String, String)
        For Each szLine As String In File.ReadAllLines(OptionsFilePath)
            Dim iPos As Integer = szLine.IndexOf("="c)
            ' A line with no "=" gives -1 and a line starting with "=" gives 0, so both are
            ' skipped. For "ExportFolder=C:\a=b", the key is "ExportFolder" and the value is
            ' "C:\a=b". When a key repeats, the last line wins.
            If iPos > 0 Then d(szLine.Substring(0, iPos)) = szLine.Substring(iPos + 1)
        Next
        Dim v As String = Nothing
        ' Each option is set only when its key is present, so unknown keys are ignored and missing
        ' ones keep their value. A malformed number or Boolean makes CInt or CBool throw. Nothing
        ' here catches that, so the exception reaches the caller and the options after it are not
        ' read.
        If d.TryGetValue("ExtractIndexPageOnly", v) Then m_bOptionExtractIndexPageOnly = CBool(v)
        If d.TryGetValue("WebsiteGenericExtract", v) Then m_bOptionWebsiteGenericExtract = CBool(v)
        If d.TryGetValue("RecordsToExtractMax", v) Then m_iOptionRecordsToExtractMax = CInt(v)
        If d.TryGetValue("IndexPageTextLog", v) Then m_bOptionYPIndexPageTextLog = CBool(v)
        If d.TryGetValue("IndexPageImageLog", v) Then m_bOptionYPIndexPageImageLog = CBool(v)
        If d.TryGetValue("RemoveDupRecord", v) Then m_bOptionRemoveDupRecord = CBool(v)
        If d.TryGetValue("ExportFolder", v) Then m_szOptionExportFolder = v
        ' The integer is assigned straight to the enum field, so a number outside the enum's
        ' members is stored without complaint.
        If d.TryGetValue("ExportFormat", v) Then m_eOptionExportFormat = CInt(v)
        If d.TryGetValue("ExportFields", v) Then m_szOptionExportFields = v
        If d.TryGetValue("FilterEmails", v) Then m_szOptionFilterEmails = v
        If d.TryGetValue("ProxyOption", v) Then m_eProxyOption = CInt(v)
        If d.TryGetValue("ProxyInUseAddress", v) Then m_szProxyInUseAddress = v
        If d.TryGetValue("ProxyListPath", v) Then m_szProxyListPath = v
        If d.TryGetValue("ProxyListUpdateStatus", v) Then m_bProxyListUpdateStatus = CBool(v)
        If d.TryGetValue("ProxyOfflineForSuccessRateBelow", v) Then m_iProxyOfflineForSuccessRateBelow = CInt(v)
        If d.TryGetValue("LeadsDetectMobileFriendly", v) Then m_bLeadsDetectMobileFriendly = CBool(v)
        If d.TryGetValue("EmailNotifyEnabled", v) Then m_bEmailNotifyEnabled = CBool(v)
        If d.TryGetValue("EmailRecipients", v) Then m_szEmailRecipientEmails = v
    End Sub

    ''' <summary>
    ''' The text of the multi-item separator chosen in the options.
    ''' </summary>
    Private Sub UpdateExportMultiItemsDelimitedChar()
        ' Choose is 1-based, hence the +1: 0 gives ",", 1 gives ";" and 2 gives "|". Any other
        ' value makes Choose return Nothing.
        m_szExportMultiItemsDelimitedChar = Choose(m_eExportMultiItemsDelimitedChar + 1, ",", ";", "|")
        ' That Nothing case falls back to the comma. For example, a stored value of 5 still
        ' exports with ",".
        If m_szExportMultiItemsDelimitedChar Is Nothing Then m_szExportMultiItemsDelimitedChar = ","
    End Sub

    ''' <summary>
    ''' The lead options were just taken from the dialog: nothing is left to update.
    ''' </summary>
    Private Sub ClearLeadsUpdate()
        m_bLeadsUpdatePending = False
    End Sub

    ''' <summary>
    ''' The settings a run needs: an export folder, and a readable proxy list in list mode.
    ''' </summary>
    Private Function CheckSettings() As ErrorCode
        ' A run is refused until an export folder is set. The caller receives the generic error
        ' after the message box closes.
        If m_szOptionExportFolder = String.Empty Then
            MsgBox("Export folder: " & m_szOptionExportFolder, MsgBoxStyle.Exclamation, m_szAppProductName)
            Return ErrorCode.ERR_APP_FUNCTION_GENERIC_ERROR
        End If
        ' In list mode, the proxy-list check's result is returned as it is, so its error decides
        ' whether the run may start. Other proxy modes skip the check.
        If m_eProxyOption = EProxyOption.PROXY_SERVER_LIST Then Return CheckIfProxyListIsGood(m_szProxyListPath)
        Return ErrorCode.SUCCESS
    End Function

    ''' <summary>
    ''' The Access export needs no driver here: the data file is written without one.
    ''' </summary>
    Private Function CheckAndPromptAceDriverInstall() As ErrorCode
        Return ErrorCode.ERR_SUCCESS
    End Function

#End Region

#Region "Cache, logs and files"

    Private Sub ClearCacheFolder()
        Try
            If Directory.Exists(CacheFolder()) Then
                ' Only files directly in the cache folder are deleted, and subfolders stay. The
                ' Try wraps the whole loop, so one locked file stops the deletion of the files
                ' after it.
                For Each szFile As String In Directory.GetFiles(CacheFolder())
                    File.Delete(szFile)
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the cached index pages, and with bLogs the page logs too.
    ''' </summary>
    Private Sub DeleteYPCache(ByVal bKeepCache As Boolean, ByVal bLogs As Boolean)
        ' The parameter is inverted, so passing False clears the cache.
        If Not bKeepCache Then ClearCacheFolder()
        If bLogs Then
            Try
                ' CST_FOLDER_LOGS is appended directly to the startup path, so it must begin with
                ' a path separator. The delete is recursive and removes the folder itself.
                If Directory.Exists(Application.StartupPath & CST_FOLDER_LOGS) Then Directory.Delete(Application.StartupPath & CST_FOLDER_LOGS, True)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub ClearAlphaFilterFolder()
        Try
            Dim szFolder As String = Application.StartupPath & "\AlphaFilter"
            ' The whole folder tree is removed, not only its files.
            If Directory.Exists(szFolder) Then Directory.Delete(szFolder, True)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DelTempInternetFiles(ByVal szFolder As String)
        Try
            ' szFolder is taken relative to the startup folder. As in ClearCacheFolder, only
            ' top-level files go, and the first failure ends the loop.
            Dim szPath As String = Application.StartupPath & "\" & szFolder
            If Directory.Exists(szPath) Then
                For Each szFile As String In Directory.GetFiles(szPath)
                    File.Delete(szFile)
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub AcroBatPipeCleanup()
        ' The cache is cleared but the logs are kept.
        DeleteYPCache(False, False)
    End Sub

    ''' <summary>
    ''' Appends a line to the log file szFile in the folder szFolder.
    ''' </summary>
    Private Sub DebugMsg(ByVal iWorker As Integer, ByVal szFolder As String, ByVal szFile As String, ByVal szMessage As String)
        Try
            ' All workers share m_oSyncStatusText as the lock, so their lines never interleave
            ' inside one file. This also serialises writes to different files.
            SyncLock m_oSyncStatusText
                If Not Directory.Exists(szFolder) Then Directory.CreateDirectory(szFolder)
                ' Each line is the sortable "s" time (yyyy-MM-ddTHH:mm:ss), a tab, the worker id,
                ' a tab, then the message. Errors are swallowed so that logging can never stop a
                ' worker.
                File.AppendAllText(szFolder & "\" & szFile, Now.ToString("s") & vbTab & iWorker & vbTab & szMessage & vbNewLine)
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes a file embedded in the program (by its file name) to szPath.
    ''' </summary>
    Private Function SaveEmbeddedFile(ByVal szName As String, ByVal szPath As String) As ErrorCode
        Try
            If szName = String.Empty Then Return ErrorCode.ERR_APP_FUNCTION_GENERIC_ERROR
            Dim szResource As String = Nothing
            For Each szFound As String In GetType(frmMain).Assembly.GetManifestResourceNames()
                ' Manifest names carry a namespace prefix, so a suffix match on "." plus the file
                ' name, ignoring case, finds "Root.Sub.name.ext" when given "name.ext". The loop
                ' does not stop at a hit, so the last matching name wins.
                If szFound.EndsWith("." & szName, StringComparison.OrdinalIgnoreCase) OrElse szFound = szName Then szResource = szFound
            Next
            If szResource Is Nothing Then Return ErrorCode.ERR_APP_FUNCTION_GENERIC_ERROR
            Using oIn As Stream = GetType(frmMain).Assembly.GetManifestResourceStream(szResource)
                ' File.Create overwrites any existing file at szPath. A failure while copying
                ' leaves whatever part was written and returns the generic error.
                Using oOut As FileStream = File.Create(szPath)
                    oIn.CopyTo(oOut)
                End Using
            End Using
            Return ErrorCode.ERR_SUCCESS
        Catch ex As Exception
            Return ErrorCode.ERR_APP_FUNCTION_GENERIC_ERROR
        End Try
    End Function

#End Region

#Region "Stop reset"

    Private Sub ClearMutexSessIdStatus()
        m_szSessIdStatus = String.Empty
    End Sub

    Private Sub ClearTxtSubProcessIdStatus()
        m_szTxtSubProcessIdStatus = String.Empty
    End Sub

    Private Sub ClearParentAbsSafeSqlFilePath()
        m_szParentAbsSafeSqlFilePath = String.Empty
    End Sub

    Private Sub SetParentAbsSafeSqlFilePath(ByVal szPath As String)
        m_szParentAbsSafeSqlFilePath = szPath
    End Sub

    Private Sub ClearWorkerRecFileNameAndLeadsInfo()
        m_szWorkerRecFileName = String.Empty
        m_iTotalRecords = 0
    End Sub

    Private Sub ClearHtmlReps()
        ' Slot 0 of m_oResetTables holds the HTML replacements. ClearDtHtmlRepTable empties only
        ' its rows.
        m_oResetTables(0).Clear()
    End Sub

    Private Sub ClearNaicsVars()
        ' Slot 1 is shared with ClearDtNaics, and slot 2 with ClearDtNewCtyCat. Slots 3 to 5 are
        ' cleared by row only.
        m_oResetTables(1).Clear()
    End Sub

    Private Sub ClearNewCtyCatCombos()
        m_oResetTables(2).Clear()
    End Sub

    Private Sub ClearDtHtmlRepTable()
        m_oResetTables(0).Rows.Clear()
    End Sub

    Private Sub ClearDtNaics()
        m_oResetTables(1).Rows.Clear()
    End Sub

    Private Sub ClearDtNewCtyCat()
        m_oResetTables(2).Rows.Clear()
    End Sub

    Private Sub ClearDtSponsorProducts()
        m_oResetTables(3).Rows.Clear()
    End Sub

    Private Sub ClearDtLeadsOutstandingRecords()
        m_oResetTables(4).Rows.Clear()
    End Sub

    Private Sub ClearLeadsSponsorL3Tables()
        m_oResetTables(5).Rows.Clear()
    End Sub

    ''' <summary>
    ''' Back to the state of a fresh start: no search in progress, the leads of the run cleared.
    ''' </summary>
    Private Sub InitVarStates()
        ' The extraction's counters are reset first, so the title built afterwards no longer shows
        ' the previous search's counts.
        m_oExtraction.Reset()
        m_oScrapeQueue.Clear()
        m_oDb.Clear()
        ' Setting the two thread references to Nothing only drops them. It does not stop a thread
        ' that is still running, so a caller must have ended the run before this point.
        m_threadWorker = Nothing
        m_oThread = Nothing
        ' The grid and the text display are emptied here. These are UI calls, so this routine has
        ' to run on the UI thread.
        dgvDisplay.Rows.Clear()
        txtDisplay.Clear()
    End Sub

    Private Sub LoadNoGlowMenu()
        SetEnb()
    End Sub

    ''' <summary>
    ''' The main window of a helper process, by its process id.
    ''' </summary>
    Private Function InstanceToWnd(ByVal iProcessId As Integer) As IntPtr
        Try
            ' GetProcessById throws for an id with no running process, and that case returns
            ' IntPtr.Zero. A process with no main window also yields zero.
            Return Process.GetProcessById(iProcessId).MainWindowHandle
        Catch ex As Exception
            Return IntPtr.Zero
        End Try
    End Function

    Private Function GetWorkerWindowText(ByVal hWnd As IntPtr) As String
        ' Only processes with the worker's name are scanned, and the first one whose main window
        ' matches supplies the title. No match, or no running worker, gives an empty string.
        For Each oProcess As Process In Process.GetProcessesByName(mYpWorkerProcName)
            If oProcess.MainWindowHandle = hWnd Then Return oProcess.MainWindowTitle
        Next
        Return String.Empty
    End Function

#End Region

End Class
