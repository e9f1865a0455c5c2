Option Explicit On
Option Strict Off

Imports System.IO
Imports YelloCore
Imports YelloCore.modGlobal
Imports System.Threading
Imports System.Web

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '============================================================================
    ' toolstrip Stop button click
    '============================================================================
    Private Sub tbrStop_Click(ByVal e As System.Object, ByVal m As System.EventArgs)
        Dim oYpProcess() As Process
        Dim szWindowText As String
        Dim iWorker As Integer
        Dim oProcess As Process
        Dim ex As Exception

        ' With an empty grid the whole reset block is skipped. Only the file cleanup after End If
        ' runs, so no threads are aborted and no processes are killed.
        If dgResultManager.RowCount <= 0 Then
            ' Nothing to cancel, only cleanup below
        Else
            ' An idle session with leftover rows needs no confirmation. It also skips the thread
            ' aborts and the process kill and jumps straight to the shared reset at
            ' CancelOperation.
            If m_eAppState = EAppState.eAppState_Idle Then
                ClearCacheFolder()
                Me.dgResultManager.Rows.Clear()
                GoTo CancelOperation
            ElseIf MsgBox(My.Resources.MainCancelExtractConfirm, MsgBoxStyle.YesNo, m_szAppProductName) = MsgBoxResult.Yes Then
                ' fall through
            Else
                ' Answering No leaves the extraction fully intact, including the files handled at
                ' the end of this method.
                Exit Sub
            End If
            ' proceed to cancel operation and cleanup

            ' Abort the worker thread
            If m_threadWorker IsNot Nothing Then
                ' This walks slots 0 to m_iMaxConcurrentWorker - 1, so m_threadWorker must have at
                ' least that many elements. Empty slots are skipped.
                For iWorker = 0 To m_iMaxConcurrentWorker - 1
                    If m_threadWorker(iWorker) IsNot Nothing Then
                        m_threadWorker(iWorker).Abort()
                    End If
                Next iWorker
            End If
            ' Abort the list feeder thread
            If m_threadListFeeder IsNot Nothing Then
                m_threadListFeeder.Abort()
                m_threadListFeeder = Nothing
            End If
            ' Abort the record merger thread
            If m_threadRecordMerge IsNot Nothing Then
                m_threadRecordMerge.Abort()
                m_threadRecordMerge = Nothing
            End If
            ' Abort the backgrounc Leads Prepopulator thread
            If m_tNoIE IsNot Nothing Then
                m_tNoIE.Abort()
                m_tNoIE = Nothing
            End If
            ' Abort the record clean thread
            If m_threadRecordClean IsNot Nothing Then
                m_threadRecordClean.Abort()
                m_threadRecordClean = Nothing
            End If

            ' Kill off all abandon worker instances (AppID = Context Wnd Handle of the invoking process)
            ' Known issue: XP + IE8 cannot retrieve handles from IE8 processes (NULL): http://support.microsoft.com/kb/966981
            oYpProcess = Process.GetProcessesByName(mYpWorkerProcName)
            szWindowText = String.Empty
            ' Only worker processes whose window text equals this form's handle are terminated.
            ' Workers owned by another running instance are left alone.
            For Each oProcess In oYpProcess
                Try
                    ' The Try is per process, so a process that exits or refuses access mid-loop
                    ' does not stop the remaining ones from being checked.
                    szWindowText = GetWorkerWindowText(InstanceToWnd(oProcess.Id))
                    If szWindowText = m_iMainWindowHandle.ToString Then
                        ' The worker is ended immediately with exit code 0 and gets no chance to
                        ' run its own cleanup.
                        TerminateProcess(oProcess.Handle, 0)
                    End If
                Catch ex
                    ' do nothing
                End Try
            Next

            ' Cleanup some vars for mutex check (to reduce user rechecks before Cancel)
            ClearMutexSessIdStatus()

' Both the idle path and the confirmed cancel path converge here, so everything below must be
' valid whether or not worker threads were ever started.
CancelOperation:
            ' Cleanup some flag
            ClearTxtSubProcessIdStatus()

            ' Cleanup leads weblink if any
            If File.Exists(Application.StartupPath & gcszAppCountryLeadsWeblinkFilePath) Then
                Try
                    File.Delete(Application.StartupPath & gcszAppCountryLeadsWeblinkFilePath)
                Catch ex
                    ' do nothing
                End Try
            End If

            ' Force recover from a firstrun of post SetModified Flag status
            modMultiProcess.ClearMultiProcessOrSharedPreference()

            ' Reset some global flag
            ClearParentAbsSafeSqlFilePath()
            ' The safe SQL path is cleared before the db update file is handled below. That
            ' handler may set it again, so swapping the order would leave it cleared even when the
            ' file was rewritten.
            ClearWorkerRecFileNameAndLeadsInfo()

            ' Cleanup HtmlRep vars
            ClearHtmlReps()

            ' Cleanup NAics vars
            ClearNaicsVars()

            ' Cleanup leads propagated sql file if any
            If File.Exists(Application.StartupPath & gcszAppCountryLeadsCleanedRecSql) Then
                Try
                    File.Delete(Application.StartupPath & gcszAppCountryLeadsCleanedRecSql)
                Catch ex
                    ' do nothing
                End Try
            End If

            ' Cleanup db update file if any
            If File.Exists(Application.StartupPath & gcszAppCountryLeadsCleanedRecDbUpSql) Then
                Try
                    File.Delete(Application.StartupPath & gcszAppCountryLeadsCleanedRecDbUpSql)
                Catch ex
                    ' do nothing
                End Try
                ' The db update file is only rewritten from the embedded copy when one already
                ' existed. It is deleted first, so the result is a fresh copy whose path is
                ' registered again.
                SaveEmbeddedFile(gcszAppCountryLeadsCleanedRecDbUp, Application.StartupPath & gcszAppCountryLeadsCleanedRecDbUpSql)
                Call SetParentAbsSafeSqlFilePath(Application.StartupPath & gcszAppCountryLeadsCleanedRecDbUpSql)
            End If


            ' Cleanup offline ctys vars
            Call ClearNewCtyCatCombos()

            ' Cleanup offline products list file if any
            If File.Exists(Application.StartupPath & gcszAppCountrySponsorProductsXmlFileName) Then
                Try
                    File.Delete(Application.StartupPath & gcszAppCountrySponsorProductsXmlFileName)
                Catch ex
                    ' do nothing
                End Try
            End If

            ' Cleanup offline master l3 list file if any
            If File.Exists(Application.StartupPath & gcszAppCountrySponsorMasterL3FileName) Then
                Try
                    File.Delete(Application.StartupPath & gcszAppCountrySponsorMasterL3FileName)
                Catch ex
                    ' do nothing
                End Try
            End If

            ' Reset some global values
            InitVarStates()

            ' Create a new autoreset event array (Releasing the previous one), with 1 initial element
            ReDim m_hEventHandles(0)
            ' All three arrays are left with exactly one element (index 0), not emptied.
            ReDim m_ayWebContent(0)
            ReDim m_ayStatus(0)

            ' Force an update check again for ProxyListFeeder
            m_bForceUpdateProxyStatus = True

            ' Reset app state to idle
            m_eAppState = EAppState.eAppState_Idle

            ' Reset sess id
            CSessTimer.ResetSessId()

ResetVars:
            ' Cleanup (Drag-Drop wont raise cellvaluechanged event)
            Me.dgResultManager.Rows.Clear()
            dsFilteredRecord.Rows.Clear()
            dtResultManager.Clear()
            dtBackupRecordSet.Clear()
            dtAutoFilterCombo.Rows.Clear()
            dtFilteredRecord.Rows.Clear()

            dtBadRecordSet.Clear()
            Me.lstWarning.Items.Clear()
            Me.lstError.Items.Clear()

            ' Cleanup (Drag-Drop wont raise cellvaluechanged event)
            ClearDtHtmlRepTable()
            ClearDtNaics()
            ClearDtNewCtyCat()
            ClearDtSponsorProducts()
            ClearDtLeadsOutstandingRecords()

            ClearLeadsSponsorL3Tables()

            ' reset status bar
            DoStatusText(String.Empty)

            ' reset workerstatus
            DoWorkerStatus(String.Empty)

            ' reset button to STOP
            Me.tbrStop.Text = My.Resources.BtnStopExtract

            ' resetenable/disable control to active state
            Call EnableDisableControlForExtract()

            ' reset Low Proxy Count warning popup
            m_bLowProxyCountWarningShown = False

            ' Reset Total Records Count
            m_iTotalRecords = 0

            Call ResetMainCompGUI(True, True, True, True, False, True, True, True, True)

            ' The periodic recheck only runs when the internet time lookup succeeds. Offline, the
            ' reset finishes without rechecking the licence.
            If m_oLicense.m_eLicenseMode = ELicenseMode.eLicenseMode_Periodic Then
                ' Upon Reset, perform periodic license Racheck to ensure License is NOT expired, if not - reboot
                If GetInternetDateTime(m_oLicense.m_dtInternet, 0) = ErrorCode.eError_Success Then
                    Call DoPeriodicLicenseRecheck()
                End If
            Else
                ' Do Nothing for OneOff license
            End If

            Call ClearCacheFolder()

            ' Clear noncombo filter folder
            Call ClearAlphaFilterFolder()

            ' Enable glow if phone index ver is viable
            LoadNoGlowMenu()

        End If

        ' This tail runs on every path except the No answer above, including an empty grid. It
        ' repeats the weblink and SQL deletes so they also happen when the reset block was
        ' skipped.
        If File.Exists(Application.StartupPath & gcszAppCountryLeadsWeblinkFilePath) Then
            Try
                File.Delete(Application.StartupPath & gcszAppCountryLeadsWeblinkFilePath)
            Catch ex
                ' do nothing
            End Try
        End If
        If File.Exists(Application.StartupPath & gcszAppCountryLeadsCleanedRecSql) Then
            Try
                File.Delete(Application.StartupPath & gcszAppCountryLeadsCleanedRecSql)
            Catch ex
                ' do nothing
            End Try
        End If
        ' The path is cleared first and set again only if the db update file is rewritten below.
        ' It ends up pointing at the fresh file or cleared.
        ClearParentAbsSafeSqlFilePath()
        ' Cleanup db update file if any
        If File.Exists(Application.StartupPath & gcszAppCountryLeadsCleanedRecDbUpSql) Then
            Try
                File.Delete(Application.StartupPath & gcszAppCountryLeadsCleanedRecDbUpSql)
            Catch ex
                ' do nothing
            End Try
            SaveEmbeddedFile(gcszAppCountryLeadsCleanedRecDbUp, Application.StartupPath & gcszAppCountryLeadsCleanedRecDbUpSql)
            Call SetParentAbsSafeSqlFilePath(Application.StartupPath & gcszAppCountryLeadsCleanedRecDbUpSql)
        End If

        Call AcroBatPipeCleanup()

    End Sub

    '============================================================================
    ' toolstrip Select-All button click
    '============================================================================
    Private Sub SelectAllToolStripButton_Click(ByVal e As System.Object, ByVal m As System.EventArgs)

        Me.dgResultManager.SelectAll()

    End Sub

    '============================================================================
    ' toolstrip License button click
    '============================================================================
    Private Sub LicenseToolStripButton_Click(ByVal e As System.Object, ByVal m As System.EventArgs)

        ' The licence form is created once and reused. Its controls keep their old state between
        ' openings, which is why the key box and buttons are reset on every call.
        If m_frmLicense Is Nothing Then
            m_frmLicense = New frmLicense
        End If

        ' The PC id and MAC are pushed on every open rather than at construction.
        m_frmLicense.SetPcId(m_oLicense.GeneratePcIdEnc())
        m_frmLicense.SetMAC(m_oLicense.m_szMAC)
        m_szPurchaseWeblink = m_oCountry.PurchaseWeblink()

        Select Case m_oLicense.m_eLicenseMode
            Case ELicenseMode.eLicenseMode_OneOff
                ' Set License Description
                m_frmLicense.txtLicenseDesc.Text = My.Resources.LicPopupStatusPleaseEnter
                ' Clear License Code Box
                m_frmLicense.txtLicenseKey.Clear()
                ' In the upgrade state the key box is read-only and no install button is shown.
                ' Otherwise a new key can be typed and installed.
                If m_eAppState = EAppState.eAppState_Upgrade Then
                    ' Show "Upgrade Key" (Having license key!)
                    m_frmLicense.cmdInstallKey.Visible = False
                    m_frmLicense.cmdLicDelete.Visible = False
                    m_frmLicense.txtLicenseKey.ReadOnly = True
                Else
                    ' Show "Install Key" (Expired license key!)
                    m_frmLicense.cmdInstallKey.Visible = True
                    m_frmLicense.cmdLicDelete.Visible = False
                    m_frmLicense.txtLicenseKey.ReadOnly = False
                End If

            Case ELicenseMode.eLicenseMode_Periodic
                m_frmLicense.SyncToPeriodicLicense()
                If m_eAppState = EAppState.eAppState_Upgrade Then
                    ' Hide "Upgrade Key" (Active license key!)
                    m_frmLicense.cmdInstallKey.Visible = False
                    m_frmLicense.cmdLicDelete.Visible = False
                Else
                    ' Hide "Install Key" (Expired license key! - should neber reach this satge)
                    m_frmLicense.cmdInstallKey.Visible = False
                    m_frmLicense.cmdLicDelete.Visible = True
                End If
        End Select

        ' The dialog is modal. The title is re-read only after it closes.
        m_frmLicense.ShowDialog()

        Me.Text = m_oCountry.AppTitleText()

    End Sub

    '============================================================================
    ' toolstrip Options button click
    '============================================================================
    Private Sub OptionsToolStripButton_Click(ByVal e As System.Object, ByVal m As System.EventArgs)
        Dim eProxyOptionPrev As EProxyOption

        ' The proxy option is captured before the dialog so a change can be detected afterwards
        ' and the cached paused browser dropped.
        eProxyOptionPrev = m_eProxyOption

        If m_frmOptions Is Nothing Then
            m_frmOptions = New frmOptions
        End If

        With m_frmOptions
            .lblExtractModeFast.Text = My.Resources.OptExtractModeFast
            .lblExtractModeDetail.Text = My.Resources.OptExtractModeDetail

            .optExtractModeFast.Checked = m_bOptionExtractIndexPageOnly
            .optExtractModeDetail.Checked = Not m_bOptionExtractIndexPageOnly
            .chkWebsiteGenericExtract.Checked = m_bOptionWebsiteGenericExtract
            .chkIndexPageTextLog.Checked = m_bOptionYPIndexPageTextLog
            .chkIndexPageImageLog.Checked = m_bOptionYPIndexPageImageLog
            .txtExportFolder.Text = m_szOptionExportFolder
            ' Set to false
            .m_bOkay = False

            ' Disable powrker thread setting?
            .gpMaxConcurrentWorkers.Enabled = Not m_bOptionExtractIndexPageOnly

            ' LeadsSponsor chknoglow
            If m_eCountry = ECountry.eCountryGlobal_LeadsSponsor Then
                .chkLeadsSponsorAds.Visible = True
                .chkLeadsSponsorAds.Checked = m_bLeadsSponsorAds
            Else
                .chkLeadsSponsorAds.Visible = False
            End If

            ' Deal with total records
            .optExtractAllRecords.Enabled = True
            .optTotalRecordsMax.Enabled = True
            .txtTotalRecordsMax.ReadOnly = False
            .m_iTotalRecordsMax = m_iOptionRecordsToExtractMax
            ' -1 means extract all records. Any other value is the record cap shown in the text
            ' box.
            If m_iOptionRecordsToExtractMax = -1 Then
                .optExtractAllRecords.Checked = True
            Else
                .optTotalRecordsMax.Checked = True
                .txtTotalRecordsMax.Text = m_iOptionRecordsToExtractMax
            End If

            ' Deal with duprecord
            .chkRemoveDupRecord.Checked = m_bOptionRemoveDupRecord

            ' Deal with export multiitems delimited char
            .SetExportMultiItemsDelimitedChar(m_eExportMultiItemsDelimitedChar)

            ' Deal with export filter emails
            .txtFilterEmails.Text = m_szOptionFilterEmails
            ' Deal with csv header
            .chkCsvIncludeHeaders.Checked = m_bExportCsvIncludeHeaders
            ' Deal with export fields
            .SetupExportColumns(m_oCountry.DtLeadsSponsorOperationFields)
            ' Deal with export csv safemode
            .chkCsvSafeMode.Checked = m_bExportCsvSafeMode
            ' Deal with leadssponsor options
            .chkLeadsDetectMobileFriendly.Checked = m_bLeadsDetectMobileFriendly
            .chkLeadsDetectFlashBased.Checked = m_bLeadsDetectFlashBased
            .chkLeadsGetWebTitle.Checked = m_bLeadsGetWebTitle
            .chkLeadsGetWebMetaKeywords.Checked = m_bLeadsGetWebMetaKeywords
            .chkLeadsGetWebMetaDesc.Checked = m_bLeadsGetWebMetaDesc
            .chkLeadsWhoisInfoLookup.Checked = m_bLeadsWhoisInfoLookup

            ' Deal with proxy options
            .UpdateProxyGUI(m_eProxyOption, True)

            ' Each edition maps its four allowed worker counts to trackbar positions 0-3. This
            ' table must stay the exact inverse of the one applied after OK.
            Select Case m_oLicense.m_eAppEdition
                Case EAppEdition.eAppFirst
                    ' Populate buttonbar worker max lbl with app first
                    .lblWorkerProc0.Text = 2
                    .lblWorkerProc1.Text = 3
                    .lblWorkerProc2.Text = 4
                    .lblWorkerProc3.Text = 5
                    ' Select button bar based on max conucrrent worker value (range 2-5)
                    Select Case m_iMaxConcurrentWorker
                        Case 2 : .tbrPcPower.Value = 0
                        Case 3 : .tbrPcPower.Value = 1
                        Case 4 : .tbrPcPower.Value = 2
                        Case 5 : .tbrPcPower.Value = 3
                        ' A stored count outside the edition's set shows position 0. Pressing OK
                        ' then saves that position's value, e.g. 7 on the first edition becomes 2.
                        Case Else
                            ' just in case user configuration file got edited
                            .tbrPcPower.Value = 0
                    End Select

                Case EAppEdition.eAppSecond
                    ' Populate buttonbar worker max lbl with app 2
                    .lblWorkerProc0.Text = 3
                    .lblWorkerProc1.Text = 5
                    .lblWorkerProc2.Text = 8
                    .lblWorkerProc3.Text = 10
                    ' Select button bar based on max conucrrent worker value (range 3-10)
                    Select Case m_iMaxConcurrentWorker
                        Case 3 : .tbrPcPower.Value = 0
                        Case 5 : .tbrPcPower.Value = 1
                        Case 8 : .tbrPcPower.Value = 2
                        Case 10 : .tbrPcPower.Value = 3
                        Case Else
                            ' just in case user configuration file got edited
                            .tbrPcPower.Value = 0
                    End Select

                Case EAppEdition.eAppThird
                    ' Populate buttonbar worker max lbl with app 3
                    .lblWorkerProc0.Text = 3
                    .lblWorkerProc1.Text = 6
                    .lblWorkerProc2.Text = 10
                    .lblWorkerProc3.Text = 15
                    ' Select button bar based on max conucrrent worker value (range 3-15)
                    Select Case m_iMaxConcurrentWorker
                        Case 3 : .tbrPcPower.Value = 0
                        Case 6 : .tbrPcPower.Value = 1
                        Case 10 : .tbrPcPower.Value = 2
                        Case 15 : .tbrPcPower.Value = 3
                        Case Else : .tbrPcPower.Value = 0
                            ' just in case user configuration file got edited
                    End Select
            End Select

            ' Deal with email notify options
            .chkEnableEmailNotify.Checked = m_bEmailNotifyEnabled
            .txtEmailSenderName.Text = m_szEmailSenderName
            .txtEmailSender.Text = m_szEmailSenderEmail
            .txtEmailRecipients.Text = m_szEmailRecipientEmails
            .txtEmailSmtp.Text = m_szEmailSmtpServer
            .txtEmailPort.Text = m_szEmailSmtpPort
            .txtEmailUsername.Text = m_szEmailUsername
            .txtEmailPassword.Text = m_szEmailPassword
            .chkEmailSSLEnabled.Checked = m_bEmailSSL
            .txtEmailSubject.Text = m_szEmailSubject
            .txtEmailBody.Text = m_szEmailBody

            .ShowDialog()

            If .m_bOkay Then
                m_bOptionExtractIndexPageOnly = .optExtractModeFast.Checked
                m_bOptionWebsiteGenericExtract = .chkWebsiteGenericExtract.Checked

                ' Change in option, update var
                m_iOptionRecordsToExtractMax = .m_iTotalRecordsMax

                ' Update duprecord
                m_bOptionRemoveDupRecord = .chkRemoveDupRecord.Checked
                Me.cboxDupRecord.Visible = m_bOptionRemoveDupRecord

                ' Update index pagext & pageimg config
                m_bOptionYPIndexPageTextLog = .chkIndexPageTextLog.Checked
                m_bOptionYPIndexPageImageLog = .chkIndexPageImageLog.Checked

                m_szOptionExportFolder = .txtExportFolder.Text.Trim()
                ' SelectedIndex is stored directly as the enum, so the combo item order must match
                ' the enum order.
                m_eOptionExportFormat = .cboExportTo.SelectedIndex

                ' Update export email filter
                m_szOptionFilterEmails = .txtFilterEmails.Text.Trim()
                ' Filter multiple comma, semicolon, 2ndry-intial
                m_szOptionFilterEmails = m_szOptionFilterEmails.Replace(";", ",").Replace("@", String.Empty)
                ' Deal with repeating comma (e.g. for ",," to become ",")
                Do While m_szOptionFilterEmails.IndexOf(",,") >= 0
                    m_szOptionFilterEmails = m_szOptionFilterEmails.Replace(",,", ",")
                Loop
                ' Further tokenise sting
                Dim ayList() As String
                Dim szItem As String
                ayList = m_szOptionFilterEmails.Split(",")
                m_alFilterEmails.Clear()
                For Each szItem In ayList
                    szItem = szItem.Trim(" ")
                    ' Blank entries and exact duplicates are dropped. The list is rebuilt from
                    ' scratch on every OK.
                    If szItem <> String.Empty AndAlso Not m_alFilterEmails.Contains(szItem) Then
                        m_alFilterEmails.Add(szItem)
                    End If
                Next

                ' Update csv option
                m_eExportCsvValueSeparator = .cboCsvValueSeparator.SelectedIndex
                m_bExportCsvIncludeHeaders = .chkCsvIncludeHeaders.Checked
                ' update csv safemode
                m_bExportCsvSafeMode = .chkCsvSafeMode.Checked
                ' update export field list contents (this is not respected in genericexport)
                m_szOptionExportFields = String.Empty
                Dim iColIndex As Int32
                For iColIndex = 0 To .chklstExportFields.Items.Count - 1
                    If .chklstExportFields.GetItemChecked(iColIndex) Then
                        If m_szOptionExportFields = String.Empty Then
                            m_szOptionExportFields = CStr(.chklstExportFields.Items(iColIndex))
                        Else
                            m_szOptionExportFields = m_szOptionExportFields & "," & .chklstExportFields.Items(iColIndex)
                        End If
                    End If
                Next

                ' update max cuncorrent worker
                Select Case m_oLicense.m_eAppEdition
                    Case EAppEdition.eAppFirst
                        ' No Case Else in these tables: a trackbar value outside 0-3 leaves the
                        ' current worker count unchanged.
                        Select Case .tbrPcPower.Value
                            Case 0 : m_iMaxConcurrentWorker = 2
                            Case 1 : m_iMaxConcurrentWorker = 3
                            Case 2 : m_iMaxConcurrentWorker = 4
                            Case 3 : m_iMaxConcurrentWorker = 5
                        End Select
                    Case EAppEdition.eAppSecond
                        Select Case .tbrPcPower.Value
                            Case 0 : m_iMaxConcurrentWorker = 3
                            Case 1 : m_iMaxConcurrentWorker = 5
                            Case 2 : m_iMaxConcurrentWorker = 8
                            Case 3 : m_iMaxConcurrentWorker = 10
                        End Select
                    Case EAppEdition.eAppThird
                        Select Case .tbrPcPower.Value
                            Case 0 : m_iMaxConcurrentWorker = 3
                            Case 1 : m_iMaxConcurrentWorker = 6
                            Case 2 : m_iMaxConcurrentWorker = 10
                            Case 3 : m_iMaxConcurrentWorker = 15
                        End Select
                End Select

                ' update export multi items delimited char
                m_eExportMultiItemsDelimitedChar = .cboExportMultiItemsDelimitedChar.SelectedIndex
                UpdateExportMultiItemsDelimitedChar()

                ' update leadssponsor options
                m_bLeadsSponsorAds = .chkLeadsSponsorAds.Checked
                m_bLeadsDetectMobileFriendly = .chkLeadsDetectMobileFriendly.Checked
                m_bLeadsDetectFlashBased = .chkLeadsDetectFlashBased.Checked
                m_bLeadsGetWebTitle = .chkLeadsGetWebTitle.Checked
                m_bLeadsGetWebMetaKeywords = .chkLeadsGetWebMetaKeywords.Checked
                m_bLeadsGetWebMetaDesc = .chkLeadsGetWebMetaDesc.Checked
                m_bLeadsWhoisInfoLookup = .chkLeadsWhoisInfoLookup.Checked
                ' Disable Leads options
                Call ClearLeadsUpdate()

                ' update proxy options
                Select Case m_eProxyOption
                    Case EProxyOption.eProxyOption_None
                        m_szProxyCustIP = String.Empty
                        m_szProxyCustPort = String.Empty
                        m_bProxyCustLogin = False
                        m_szProxyCustLoginId = String.Empty
                        m_szProxyCustLoginPwd = String.Empty
                        m_szProxyListPath = String.Empty
                        m_bProxyListUpdateStatus = False
                        m_bProxyListLowProxyCountWarning = False
                        m_bProxyListNoIERunning = False
                    Case EProxyOption.eProxyOption_Custom
                        m_szProxyCustIP = .txtProxyCustIP.Text.Trim()
                        m_szProxyCustPort = .txtProxyCustPort.Text.Trim()
                        m_bProxyCustLogin = .chkProxyCustLogin.Checked
                        If m_bProxyCustLogin Then
                            m_szProxyCustLoginId = .txtProxyCustLoginId.Text.Trim()
                            ' Unlike the other proxy fields, the password is stored untrimmed, so
                            ' leading or trailing spaces are kept.
                            m_szProxyCustLoginPwd = .txtProxyCustLoginPwd.Text
                        Else
                            m_szProxyCustLoginId = String.Empty
                            m_szProxyCustLoginPwd = String.Empty
                        End If
                        If m_bProxyCustLogin Then
                            ' The format is host:port, or host:port:id:pwd with login, e.g.
                            ' "host:8080:user:pwd". A colon inside any part would shift the
                            ' fields.
                            m_szProxyInUseAddress = m_szProxyCustIP & ":" & m_szProxyCustPort & ":" & m_szProxyCustLoginId & ":" & m_szProxyCustLoginPwd
                        Else
                            m_szProxyInUseAddress = m_szProxyCustIP & ":" & m_szProxyCustPort
                        End If
                        m_szProxyListPath = String.Empty
                        m_bProxyListUpdateStatus = False
                        m_bProxyListLowProxyCountWarning = False
                        m_bProxyListNoIERunning = False
                    Case EProxyOption.eProxyOption_List
                        m_szProxyCustIP = String.Empty
                        m_szProxyCustPort = String.Empty
                        m_bProxyCustLogin = False
                        m_szProxyCustLoginId = String.Empty
                        m_szProxyCustLoginPwd = String.Empty
                        m_szProxyListPath = .txtProxyListPath.Text.Trim
                        m_bProxyListUpdateStatus = .chkProxyListUpdateStatus.Checked
                        m_bProxyListLowProxyCountWarning = .chkProxyListLowProxyCountWarning.Checked
                        m_bProxyListNoIERunning = .chkProxyListNoIERunning.Checked
                End Select

                ' update email notify options
                m_bEmailNotifyEnabled = .chkEnableEmailNotify.Checked
                m_szEmailSenderName = .txtEmailSenderName.Text.Trim
                m_szEmailSenderEmail = .txtEmailSender.Text.Trim
                m_szEmailRecipientEmails = .txtEmailRecipients.Text.Trim
                m_szEmailSmtpServer = .txtEmailSmtp.Text.Trim
                m_szEmailSmtpPort = .txtEmailPort.Text.Trim
                m_szEmailUsername = .txtEmailUsername.Text.Trim
                m_szEmailPassword = .txtEmailPassword.Text.Trim
                m_bEmailSSL = .chkEmailSSLEnabled.Checked
                m_szEmailSubject = .txtEmailSubject.Text.Trim
                m_szEmailBody = .txtEmailBody.Text.Trim

                ' Update regbin
                WriteOptionsFile()

                ' Application.Exit does not end the method. The new instance is launched, and the
                ' rest of this block still runs in the current one.
                If m_bForceRestartApp Then
                    Try
                        Application.Exit()
                    Catch ex1 As Exception
                        ' Do nothing
                    End Try
                    Try
                        Process.Start(Application.ExecutablePath)
                    Catch ex2 As Exception
                        ' Do nothing
                    End Try
                End If

                ' Update GUI
                Call EnableDisableControlForExtract()

                ' If proxy option change, recreate browser paused
                If m_eProxyOption <> eProxyOptionPrev AndAlso m_frmBrowserPaused IsNot Nothing Then
                    m_frmBrowserPaused.Close()
                    m_frmBrowserPaused.Dispose()
                    m_frmBrowserPaused = Nothing
                End If
                ' Update tag
                SetMainTitleTag()
            End If

        End With

    End Sub

End Class
