Imports System.IO
Imports System.Threading
Imports LanlezaCore.modLicense

''' <summary>
''' The members that the frmMain files share: the program's state and options, the objects the
''' runs work with, the start-up work and the joins of the handlers.
''' </summary>
Partial Public Class frmMain

#Region "State and options"

    ''' <summary>
    ''' The run state that ButtonStart_Click reads and switches: a click moves idle to running,
    ''' running to paused and paused back to running, and does nothing while stopping.
    ''' </summary>
    Private m_eAppState As EAppState = EAppState.APP_STATE_IDLE
    Private m_oLicense As New clsLicense
    ''' <summary>
    ''' Read once, from the assembly's product attribute, when the form object is built. It is the
    ''' caption of the message boxes in the export, add-search and start handlers.
    ''' </summary>
    Private m_szAppProductName As String = CType(Attribute.GetCustomAttribute(GetType(frmMain).Assembly, GetType(Reflection.AssemblyProductAttribute)), Reflection.AssemblyProductAttribute).Product
    Private m_szAppProductVersion As String = GetType(frmMain).Assembly.GetName().Version.ToString
    Private m_iMainWindowHandle As Integer

    ''' <summary>
    ''' Direct connection by default. ButtonAddSearch_Click clears the cache after its dialog
    ''' whenever this option differs from PROXY_OPTION_NONE. frmMain_Shown shows the proxy list only
    ''' when this option is UseProxyList.
    ''' </summary>
    Private m_eProxyOption As EProxyOption = EProxyOption.DIRECT_CONNECTION
    Private m_szProxyInUseAddress As String = String.Empty
    Private m_szPrimaryProxyAddress As String = String.Empty
    Private m_szProxyListPath As String = String.Empty
    ''' <summary>
    ''' Proxy entries keyed by string. The two lock objects below are created with the form, so they
    ''' already exist before any method can lock them.
    ''' </summary>
    Private m_dicProxyList As New Dictionary(Of String, clsProxyListItem)
    Private m_oSyncLockProxyList As New Object
    Private m_oSyncLockProxyInUseAddress As New Object
    Private m_iProxyOfflineForSuccessRateBelow As Integer = 5
    Private m_bLowProxyCountWarningShown As Boolean
    Private m_bProxyListUpdateStatus As Boolean = True
    Private m_bProxyListLowProxyCountWarning As Boolean
    Private m_bProxyListNoIERunning As Boolean
    Private m_bForceUpdateProxyStatus As Boolean
    Private m_szProxyCustIP As String = String.Empty
    Private m_szProxyCustPort As String = String.Empty
    Private m_bProxyCustLogin As Boolean
    Private m_szProxyCustLoginId As String = String.Empty
    Private m_szProxyCustLoginPwd As String = String.Empty

    Private m_bOptionExtractIndexPageOnly As Boolean = True
    Private m_bOptionWebsiteGenericExtract As Boolean = False
    Private m_iOptionRecordsToExtractMax As Integer = -1
    Private m_bOptionYPIndexPageTextLog As Boolean
    Private m_bOptionYPIndexPageImageLog As Boolean
    Private m_bOptionRemoveDupRecord As Boolean
    ''' <summary>
    ''' Defaults to an Export folder beside the program. ExportResults creates this folder when it
    ''' is missing, before it writes any file into it.
    ''' </summary>
    Private m_szOptionExportFolder As String = Path.Combine(Application.StartupPath, "Export")
    ''' <summary>
    ''' Access is the default. With this format, ButtonStart_Click runs the ACE driver check before
    ''' a licensed run, and a failed check stops the start.
    ''' </summary>
    Private m_eOptionExportFormat As EExportFileFormat = EExportFileFormat.EXPORT_FORMAT_ACCESS
    Private m_szOptionExportFields As String = String.Empty
    Private m_szOptionFilterEmails As String = String.Empty
    Private m_alFilterEmails As New ArrayList
    Private m_eExportCsvValueSeparator As Integer
    Private m_bExportCsvIncludeHeaders As Boolean = True
    Private m_bExportCsvSafeMode As Boolean
    Private m_eExportMultiItemsDelimitedChar As Integer
    Private m_szExportMultiItemsDelimitedChar As String = ","
    Private m_iMaxConcurrentWorker As Integer = 2
    Private m_bForceRestartApp As Boolean

    Private m_bLeadsSponsorAds As Boolean
    Private m_bLeadsDetectMobileFriendly As Boolean
    Private m_bLeadsDetectFlashBased As Boolean
    Private m_bLeadsGetWebTitle As Boolean
    Private m_bLeadsGetWebMetaKeywords As Boolean
    Private m_bLeadsGetWebMetaDesc As Boolean
    Private m_bLeadsWhoisInfoLookup As Boolean
    Private m_bLeadsUpdatePending As Boolean

    Private m_bEmailNotifyEnabled As Boolean
    Private m_szEmailSenderName As String = String.Empty
    Private m_szEmailSenderEmail As String = String.Empty
    Private m_szEmailRecipientEmails As String = String.Empty
    Private m_szEmailSmtpServer As String = String.Empty
    Private m_szEmailSmtpPort As String = String.Empty
    Private m_szEmailUsername As String = String.Empty
    Private m_szEmailPassword As String = String.Empty
    Private m_bEmailSSL As Boolean
    Private m_szEmailSubject As String = String.Empty
    Private m_szEmailBody As String = String.Empty

    Private m_eCountry As ECountry = ECountry.eCountryGlobal
    Private m_oCountry As New clsCountry
    Private m_oNewVersion As New clsNewVersion
    Private m_szPurchaseWeblink As String = String.Empty
    Private m_szTutorialsFolder As String = "\Tutorials"
    Private m_szUserAgent1 As String = String.Empty
    Private mYpWorkerProcName As String = "ReadPageInet"

    ' Names of the proxy grid's columns.
    Private Const _COLUMN_PROXY_IP_ADDRESS As String = "col_ProxyList_ProxyAddress"
    Private Const _COLUMN_PROXY_WORKER_ID As String = "colLastAccessWorker"
    Private Const _COLUMN_PROXY_ACCESS_DATETIME As String = "colLastAccessTime"
    Private Const _COLUMN_PROXY_SUCCESS_COUNT As String = "colSuccessCount"
    Private Const _COLUMN_PROXY_FAIL_COUNT As String = "colFailCount"
    Private Const _COLUMN_PROXY_SUCCESS_RATE As String = "colSuccessRate"
    Private Const _COLUMN_PROXY_PROXY_STATUS As String = "col_ProxyList_CurrentStatus"

    ' Files of another country edition that the stop clean-up removes when present; this edition
    ' names none.
    Private Const gcszAppCountryLeadsWeblinkFilePath As String = ""
    Private Const gcszAppCountryLeadsCleanedRecSql As String = ""
    Private Const gcszAppCountryLeadsCleanedRecDbUp As String = ""
    Private Const gcszAppCountryLeadsCleanedRecDbUpSql As String = ""
    Private Const gcszAppCountrySponsorProductsXmlFileName As String = ""
    Private Const gcszAppCountrySponsorMasterL3FileName As String = ""

#End Region

#Region "Shared objects"

    Private m_oMap As New clsMap
    Private m_oYPParser As New clsYPParser
    Private m_oSearchEngine As New clsSearchEngine
    Private m_oKeywords As New clsKeywords
    ''' <summary>
    ''' One total for the whole form. DoSetSearchListRowValues writes this same value into whichever
    ''' row it refreshes.
    ''' </summary>
    Private m_iTotalRecords As Integer
    Private m_tNoIE As Thread
    Private m_frmBrowserPaused As Form

    ' The worker, feeder, merge and clean threads the Stop button ends.
    Private m_threadWorker() As Thread
    Private m_threadRecordMerge As Thread
    Private m_threadRecordClean As Thread

    ' Result tables of the stop reset.
    Private dsFilteredRecord As New DataTable("FilteredRecord")
    ''' <summary>
    ''' dsFilteredRecord and dtFilteredRecord are two separate tables, even though both carry the
    ''' table name FilteredRecord.
    ''' </summary>
    Private dtResultManager As New DataTable("ResultManager")
    Private dtBackupRecordSet As New DataTable("BackupRecordSet")
    Private dtAutoFilterCombo As New DataTable("AutoFilterCombo")
    Private dtFilteredRecord As New DataTable("FilteredRecord")
    Private dtBadRecordSet As New DataTable("BadRecordSet")
    ''' <summary>
    ''' Six tables, each created empty with its name, kept together in one array for the stop reset.
    ''' </summary>
    Private m_oResetTables As DataTable() = {New DataTable("HtmlRep"), New DataTable("Naics"), New DataTable("NewCtyCat"), New DataTable("SponsorProducts"), New DataTable("LeadsOutstandingRecords"), New DataTable("LeadsSponsorL3")}
    Private m_szParentAbsSafeSqlFilePath As String = String.Empty
    Private m_szWorkerRecFileName As String = String.Empty
    Private m_szSessIdStatus As String = String.Empty
    Private m_szTxtSubProcessIdStatus As String = String.Empty

    ''' <summary>
    ''' The search in progress, under the names the files give it (one object).
    ''' </summary>
    Private Property m_oExtraction() As clsExtraction
        Get
            ' Reads and writes go straight to the shared YPDataEngine.s_oExtraction. Assigning
            ' here replaces the object that the row refresh, the export and the start handler all
            ' use.
            Return YPDataEngine.s_oExtraction
        End Get
        Set(ByVal value As clsExtraction)
            YPDataEngine.s_oExtraction = value
        End Set
    End Property

    ''' <summary>
    ''' A read-only second name for the same shared extraction, so it never holds a separate copy.
    ''' </summary>
    Private ReadOnly Property m_oYPResults() As clsExtraction
        Get
            Return YPDataEngine.s_oExtraction
        End Get
    End Property

    ''' <summary>
    ''' The run's feeder thread is the CAStart thread (m_oThread).
    ''' </summary>
    Private Property m_threadListFeeder() As Thread
        Get
            ' The same field as m_oThread. Setting it to Nothing makes the next resume from paused
            ' in ButtonStart_Click check the proxy list and start a new CAStart thread, instead of
            ' only switching the state.
            Return m_oThread
        End Get
        Set(ByVal value As Thread)
            m_oThread = value
        End Set
    End Property

    ' The per-read reply slots under the names of the stop reset (frmMain.vb's worker set).
    Private Property m_hEventHandles() As Threading.AutoResetEvent()
        Get
            ' Assigning through this property or m_WorkerEvents changes the one shared array, so
            ' both names always see the same slots.
            Return m_WorkerEvents
        End Get
        Set(ByVal value As Threading.AutoResetEvent())
            m_WorkerEvents = value
        End Set
    End Property

    Private Property m_ayWebContent() As String()
        Get
            Return m_WorkerMessages
        End Get
        Set(ByVal value As String())
            m_WorkerMessages = value
        End Set
    End Property

    Private Property m_ayStatus() As HTTPINET_STATUS()
        Get
            Return m_WorkerStatus
        End Get
        Set(ByVal value As HTTPINET_STATUS())
            m_WorkerStatus = value
        End Set
    End Property

    ''' <summary>
    ''' Win32 TerminateProcess, which returns nonzero when it succeeds.
    ''' </summary>
    Private Declare Function TerminateProcess Lib "kernel32" (ByVal hProcess As IntPtr, ByVal uExitCode As Integer) As Integer

    ''' <summary>
    ''' Creates the objects the files lock and call before anything uses them.
    ''' </summary>
    Private Sub CreateSharedObjects()
        ' The lock objects are made first. DoSetSearchListRowValues locks m_oGridSync and
        ' DoStatusText locks m_oSyncStatusText, and SyncLock on Nothing throws
        ' ArgumentNullException, so this method must run before either is called.
        m_oSyncLockYPIndex = New Object
        m_oSyncLockMainGrid = New Object
        m_oSyncLockTotalRecords = New Object
        m_oGridSync = New Object
        m_oSyncStatusText = New Object
        m_oHelperThreadLock = New Object
        m_oDb = New clsDataBase
        ' The database in the startup folder is opened before the objects below are built from
        ' m_oDb and its m_oFile.
        m_oDb.Open(Application.StartupPath & "\Data.mdb")
        m_oPeople = New clsPeople(m_oDb.m_oFile)
        m_oDatabaseAdapter = New cDatabaseAdapter(m_oDb)
        ' The exporter that ExportResults uses to open, save, merge and delete databases.
        m_oExport = New clsExport(m_oDb)
        ' Cleared and refilled from the grid each time a run starts from idle.
        m_oScrapeQueue = New clsScrapeQueue
        m_alExtractionList = New ArrayList
        m_oHelper = New clsDatabaseHelper(m_oDb.m_oFile)
        ' Gets the list made just above, so the extraction list and the scrape control share one
        ' ArrayList. This line must stay after that one, or Nothing is passed in.
        m_oScrapeControl = New clsScrapeControl(m_alExtractionList)
        ' Both events start unsignalled, so the first WaitOne on either one blocks until something
        ' calls Set. m_Event1 and m_Event2 are second names for these same two objects.
        m_oGetHtmlPageResultEvent = New AutoResetEvent(False)
        m_oGetHtmlPageResultEventDoNotUseCache = New AutoResetEvent(False)
        m_Event1 = m_oGetHtmlPageResultEvent
        m_Event2 = m_oGetHtmlPageResultEventDoNotUseCache
        ' ReDim without Preserve throws away any earlier arrays and leaves one slot at index 0 in
        ' each.
        ReDim m_WorkerEvents(0)
        ReDim m_WorkerMessages(0)
        ReDim m_WorkerStatus(0)
        CreateReadPageInetSlots()
    End Sub

#End Region

End Class

Partial Public Class frmMain

#Region "Start, exit and joins"

    ''' <summary>
    ''' Start-time work once the window shows: the options file, the licence state (title, Lite
    ''' tools, the trial edition chooser), the proxy option and the proxy list.
    ''' </summary>
    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        m_iMainWindowHandle = CInt(Me.Handle)
        ' The options are read first, because the licence, title and proxy steps that follow
        ' depend on the settings they load.
        ReadOptionsFile()
        UpdateFormTitleState()
        CheckLic()
        ' The trial edition chooser runs only in trial mode.
        If m_oLicense.m_eLicenseMode = ELicenseMode.TRIAL_EDITION_MODE Then
            CheckTrialEdition()
        End If
        SetEnb()
        ' AndAlso means the proxy list is shown only when setting up the proxies returns NoError
        ' and the option is UseProxyList. Otherwise both display calls are skipped.
        If SetProxiesAccordingToOption() = ErrorCode.NoError AndAlso m_eProxyOption = EProxyOption.UseProxyList Then
            DisplayProxyListFile()
            ShowConfigureProxyStatus()
        End If
        ' Called again at the end, so the title picks up any licence or proxy change made since
        ' the first call.
        UpdateFormTitleState()
    End Sub

    ''' <summary>
    ''' Once closing is confirmed the window hides and a run still going is paused.
    ''' </summary>
    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        DisplayAppStateClosing()
    End Sub

    ''' <summary>
    ''' Joins the files' handlers to the controls that their names call for.
    ''' </summary>
    Private Sub JoinHandlers()
        ' AddHandler adds a handler each time it runs. Calling JoinHandlers twice would run every
        ' handler twice per click.
        AddHandler cmdKeywordsAdd.Click, AddressOf ButtonAddSearch_Click
        AddHandler cmdKeywordsFileAdd.Click, AddressOf tsmiScrapeNewScrapeArea_Click
        AddHandler cmdResetAll.Click, AddressOf ButtonClear_Click
        ' The single start button drives the idle, running and paused cycle described in
        ' ButtonStart_Click.
        AddHandler cmdStart.Click, AddressOf ButtonStart_Click
        AddHandler tbrStop.Click, AddressOf tbrStop_Click
        AddHandler cmdExport.Click, AddressOf ButtonExport_Click
        AddHandler cmdOpenExportFolder.Click, AddressOf tsmiHelpSupportOutputFiles_Click
        AddHandler cmdOptions.Click, AddressOf OptionsToolStripButton_Click
        AddHandler cmdLicense.Click, AddressOf LicenseToolStripButton_Click
        AddHandler cmdHelp.Click, AddressOf mnu_Help_Contents_Click
        AddHandler SelectAllToolStripButton.Click, AddressOf SelectAllToolStripButton_Click
        AddHandler mnu_Help_Additional.Click, AddressOf mnu_Help_Additional_Click
        AddHandler tsmiHelpSupportTutorialFiles.Click, AddressOf tsmiHelpSupportTutorialFiles_Click
        AddHandler btn_PageRankSorter_BrowsePRLOADFile.Click, AddressOf btn_PageRankSorter_Options_Click
        AddHandler cmdProxyListUpdate.Click, AddressOf btnConfigureProxyUpdateStatus_Click
        AddHandler cmdProxyListRemoveOffline.Click, AddressOf btnConfigureProxyRemoveNotReady_Click
        AddHandler cmdProxyListRefillProxies.Click, AddressOf btnConfigureProxyRefillList_Click
        AddHandler cmdProxyListRemoveSelectedProxy.Click, AddressOf btnConfigureProxyDeleteSelected_Click
        AddHandler cmdProxyListSetOffline.Click, AddressOf mnu_ProxyList_SetProxyFailed_Click
        AddHandler cmdProxyListResetStatus.Click, AddressOf mnu_ProxyList_ResetState_Click
        AddHandler cmdProxyListDelTempFiles.Click, AddressOf mnu_Tools_ClearCookies_Click
        ' Committing a new choice in this control runs the same handler as the proxy checker's
        ' update button.
        AddHandler nud_ProxyCheckerCONFIG_PROXIES_OFFLINED_FOR_SR_BELOW.SelectionChangeCommitted, AddressOf btn_ProxyCheckerCONFIG_UPDATE_Click
    End Sub

#End Region

End Class
