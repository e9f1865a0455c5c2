''' <summary>
''' The options of the directory and website extractor (002_TorveVo's OptionsToolStripButton_Click):
''' extract mode, records, logs, export, workers, lead details, proxy and e-mail settings. They
''' sit on their own tab, added when the dialog loads.
''' </summary>
Partial Public Class frmOptions

    ''' <summary>
    ''' Public, so code outside the dialog reads and sets it directly; it starts at -1, a value no
    ''' count of records can take.
    ''' </summary>
    Public m_iTotalRecordsMax As Integer = -1
    ''' <summary>
    ''' Set once the extractor has handed its options in (UpdateProxyGUI): only then does the
    ''' dialog show the extractor's tab.
    ''' </summary>
    Private m_bExtractorOptions As Boolean = False

    ''' <summary>
    ''' Every control below is built with the form but sits in no container until
    ''' frmOptions_LoadExtractor runs; their Locations count from tabExtractor's corner, except
    ''' tbrPcPower and the four lblWorkerProc labels, which count from gpMaxConcurrentWorkers.
    ''' </summary>
    Public WithEvents lblExtractModeFast As New Label With {.Location = New Point(30, 26), .Size = New Size(300, 16)}
    Public WithEvents lblExtractModeDetail As New Label With {.Location = New Point(30, 62), .Size = New Size(300, 16)}
    ''' <summary>
    ''' The two mode labels above have no Text set in this file; each sits just below its own
    ''' button, at 18 pixels lower.
    ''' </summary>
    Public WithEvents optExtractModeFast As New RadioButton With {.Text = "Index pages", .Location = New Point(10, 8), .AutoSize = True}
    Public WithEvents optExtractModeDetail As New RadioButton With {.Text = "Websites", .Location = New Point(10, 44), .AutoSize = True}
    Public WithEvents chkWebsiteGenericExtract As New CheckBox With {.Text = "Generic website extract", .Location = New Point(10, 82), .AutoSize = True}
    Public WithEvents chkIndexPageTextLog As New CheckBox With {.Text = "Index page text log", .Location = New Point(10, 104), .AutoSize = True}
    Public WithEvents chkIndexPageImageLog As New CheckBox With {.Text = "Index page image log", .Location = New Point(10, 126), .AutoSize = True}
    Public WithEvents optExtractAllRecords As New RadioButton With {.Text = "All records", .Location = New Point(10, 150), .AutoSize = True}
    Public WithEvents optTotalRecordsMax As New RadioButton With {.Text = "At most", .Location = New Point(120, 150), .AutoSize = True}
    Public WithEvents txtTotalRecordsMax As New TextBox With {.Location = New Point(200, 148), .Width = 60}
    Public WithEvents chkRemoveDupRecord As New CheckBox With {.Text = "Remove duplicates", .Location = New Point(10, 174), .AutoSize = True}
    Public WithEvents txtExportFolder As New TextBox With {.Location = New Point(10, 198), .Width = 250}
    ''' <summary>
    ''' DropDownList allows only listed items to be chosen; the list stays empty, and SelectedIndex
    ''' stays at -1, until frmOptions_LoadExtractor fills it.
    ''' </summary>
    Public WithEvents cboExportTo As New ComboBox With {.Location = New Point(270, 198), .Width = 90, .DropDownStyle = ComboBoxStyle.DropDownList}
    Public WithEvents txtFilterEmails As New TextBox With {.Location = New Point(10, 224), .Width = 350}
    Public WithEvents cboCsvValueSeparator As New ComboBox With {.Location = New Point(10, 250), .Width = 60, .DropDownStyle = ComboBoxStyle.DropDownList}
    Public WithEvents chkCsvIncludeHeaders As New CheckBox With {.Text = "Headers", .Location = New Point(80, 252), .AutoSize = True}
    Public WithEvents chkCsvSafeMode As New CheckBox With {.Text = "Safe mode", .Location = New Point(160, 252), .AutoSize = True}
    ''' <summary>
    ''' Unlike cboExportTo and cboCsvValueSeparator, this list is filled by
    ''' SetExportMultiItemsDelimitedChar and not by the load handler; until that call it has no
    ''' items to pick.
    ''' </summary>
    Public WithEvents cboExportMultiItemsDelimitedChar As New ComboBox With {.Location = New Point(260, 250), .Width = 60, .DropDownStyle = ComboBoxStyle.DropDownList}
    Public WithEvents chklstExportFields As New CheckedListBox With {.Location = New Point(370, 8), .Size = New Size(150, 130)}
    Public WithEvents gpMaxConcurrentWorkers As New GroupBox With {.Text = "Workers", .Location = New Point(370, 140), .Size = New Size(150, 80)}
    ''' <summary>
    ''' Four positions, 0 to 3, matching the four lblWorkerProc labels set beneath the bar at steps
    ''' of 34 to 36 pixels.
    ''' </summary>
    Public WithEvents tbrPcPower As New TrackBar With {.Minimum = 0, .Maximum = 3, .Location = New Point(6, 16), .Width = 138}
    Public WithEvents lblWorkerProc0 As New Label With {.Location = New Point(6, 58), .AutoSize = True}
    Public WithEvents lblWorkerProc1 As New Label With {.Location = New Point(40, 58), .AutoSize = True}
    Public WithEvents lblWorkerProc2 As New Label With {.Location = New Point(76, 58), .AutoSize = True}
    Public WithEvents lblWorkerProc3 As New Label With {.Location = New Point(112, 58), .AutoSize = True}
    Public WithEvents chkLeadsSponsorAds As New CheckBox With {.Text = "Sponsor ads", .Location = New Point(530, 8), .AutoSize = True}
    Public WithEvents chkLeadsDetectMobileFriendly As New CheckBox With {.Text = "Mobile friendly", .Location = New Point(530, 30), .AutoSize = True}
    Public WithEvents chkLeadsDetectFlashBased As New CheckBox With {.Text = "Flash based", .Location = New Point(530, 52), .AutoSize = True}
    Public WithEvents chkLeadsGetWebTitle As New CheckBox With {.Text = "Web title", .Location = New Point(530, 74), .AutoSize = True}
    Public WithEvents chkLeadsGetWebMetaKeywords As New CheckBox With {.Text = "Meta keywords", .Location = New Point(530, 96), .AutoSize = True}
    Public WithEvents chkLeadsGetWebMetaDesc As New CheckBox With {.Text = "Meta description", .Location = New Point(530, 118), .AutoSize = True}
    Public WithEvents chkLeadsWhoisInfoLookup As New CheckBox With {.Text = "Whois", .Location = New Point(530, 140), .AutoSize = True}
    Public WithEvents txtProxyCustIP As New TextBox With {.Location = New Point(370, 226), .Width = 100}
    Public WithEvents txtProxyCustPort As New TextBox With {.Location = New Point(474, 226), .Width = 46}
    Public WithEvents chkProxyCustLogin As New CheckBox With {.Text = "Login", .Location = New Point(530, 228), .AutoSize = True}
    Public WithEvents txtProxyCustLoginId As New TextBox With {.Location = New Point(370, 252), .Width = 74}
    ''' <summary>
    ''' UseSystemPasswordChar only masks what is drawn; Text still holds the typed value in plain
    ''' form.
    ''' </summary>
    Public WithEvents txtProxyCustLoginPwd As New TextBox With {.Location = New Point(446, 252), .Width = 74, .UseSystemPasswordChar = True}
    Public WithEvents txtProxyListPath As New TextBox With {.Location = New Point(370, 278), .Width = 150}
    Public WithEvents chkProxyListUpdateStatus As New CheckBox With {.Text = "Save status", .Location = New Point(530, 250), .AutoSize = True}
    Public WithEvents chkProxyListLowProxyCountWarning As New CheckBox With {.Text = "Low count warning", .Location = New Point(530, 272), .AutoSize = True}
    Public WithEvents chkProxyListNoIERunning As New CheckBox With {.Text = "No IE", .Location = New Point(530, 294), .AutoSize = True}
    Public WithEvents chkEnableEmailNotify As New CheckBox With {.Text = "E-mail notify", .Location = New Point(10, 280), .AutoSize = True}
    Public WithEvents txtEmailSenderName As New TextBox With {.Location = New Point(10, 302), .Width = 110}
    Public WithEvents txtEmailSender As New TextBox With {.Location = New Point(124, 302), .Width = 110}
    Public WithEvents txtEmailRecipients As New TextBox With {.Location = New Point(238, 302), .Width = 122}
    Public WithEvents txtEmailSmtp As New TextBox With {.Location = New Point(10, 326), .Width = 110}
    Public WithEvents txtEmailPort As New TextBox With {.Location = New Point(124, 326), .Width = 40}
    Public WithEvents txtEmailUsername As New TextBox With {.Location = New Point(168, 326), .Width = 90}
    Public WithEvents txtEmailPassword As New TextBox With {.Location = New Point(262, 326), .Width = 98, .UseSystemPasswordChar = True}
    Public WithEvents chkEmailSSLEnabled As New CheckBox With {.Text = "SSL", .Location = New Point(10, 350), .AutoSize = True}
    Public WithEvents txtEmailSubject As New TextBox With {.Location = New Point(60, 350), .Width = 300}
    Public WithEvents txtEmailBody As New TextBox With {.Location = New Point(370, 320), .Size = New Size(260, 50), .Multiline = True}
    ''' <summary>
    ''' frmOptions_LoadExtractor checks whether this page is in tabMain.TabPages, so the tab is not
    ''' added twice when the dialog loads again.
    ''' </summary>
    Public WithEvents tabExtractor As New TabPage With {.Text = "Extractor", .Name = "tabExtractor"}

    ''' <summary>
    ''' Puts the extractor's options on their tab once, when the dialog first loads for the
    ''' extractor.
    ''' </summary>
    Private Sub frmOptions_LoadExtractor(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Leaves at once in two cases: the tab is already there, as when the same dialog is shown
        ' and loads again, or UpdateProxyGUI has not yet set m_bExtractorOptions, in which case
        ' this load shows no extractor tab, so UpdateProxyGUI must be called before the dialog is
        ' shown.
        If tabMain.TabPages.Contains(tabExtractor) OrElse Not m_bExtractorOptions Then Return
        ' Done before the group box joins the tab; from here on the bar and labels move with
        ' gpMaxConcurrentWorkers and are drawn inside it.
        gpMaxConcurrentWorkers.Controls.AddRange(New Control() {tbrPcPower, lblWorkerProc0, lblWorkerProc1, lblWorkerProc2, lblWorkerProc3})
        ' Each list is filled only while empty, so items a caller added before the load are kept
        ' and a repeated load adds no duplicates.
        If cboExportTo.Items.Count = 0 Then cboExportTo.Items.AddRange(New Object() {"Access", "Excel"})
        If cboCsvValueSeparator.Items.Count = 0 Then cboCsvValueSeparator.Items.AddRange(New Object() {",", ";", "Tab"})
        ' Picks the first item only when nothing is chosen: a fresh dialog starts on Access and
        ' ','; a choice such as Excel made before the load stays.
        If cboExportTo.SelectedIndex < 0 Then cboExportTo.SelectedIndex = 0
        If cboCsvValueSeparator.SelectedIndex < 0 Then cboCsvValueSeparator.SelectedIndex = 0
        ' The controls reach down to txtEmailBody's bottom edge at 370 pixels and across to 630;
        ' AutoScroll adds scroll bars when the tab is smaller than that.
        tabExtractor.AutoScroll = True
        tabExtractor.Controls.AddRange(New Control() {lblExtractModeFast, lblExtractModeDetail, optExtractModeFast, optExtractModeDetail, chkWebsiteGenericExtract, chkIndexPageTextLog, chkIndexPageImageLog, optExtractAllRecords, optTotalRecordsMax, txtTotalRecordsMax, chkRemoveDupRecord, txtExportFolder, cboExportTo, txtFilterEmails, cboCsvValueSeparator, chkCsvIncludeHeaders, chkCsvSafeMode, cboExportMultiItemsDelimitedChar, chklstExportFields, gpMaxConcurrentWorkers, chkLeadsSponsorAds, chkLeadsDetectMobileFriendly, chkLeadsDetectFlashBased, chkLeadsGetWebTitle, chkLeadsGetWebMetaKeywords, chkLeadsGetWebMetaDesc, chkLeadsWhoisInfoLookup, txtProxyCustIP, txtProxyCustPort, chkProxyCustLogin, txtProxyCustLoginId, txtProxyCustLoginPwd, txtProxyListPath, chkProxyListUpdateStatus, chkProxyListLowProxyCountWarning, chkProxyListNoIERunning, chkEnableEmailNotify, txtEmailSenderName, txtEmailSender, txtEmailRecipients, txtEmailSmtp, txtEmailPort, txtEmailUsername, txtEmailPassword, chkEmailSSLEnabled, txtEmailSubject, txtEmailBody})
        ' The page is added last, after all its controls are in it, and goes after every tab
        ' already on tabMain.
        tabMain.TabPages.Add(tabExtractor)
    End Sub

    ''' <summary>
    ''' Shows the proxy boxes of the chosen proxy option (0 none, 1 one proxy, 2 proxy list).
    ''' </summary>
    Public Sub UpdateProxyGUI(ByVal iProxyOption As Integer, ByVal bEnable As Boolean)
        ' This flag is what lets frmOptions_LoadExtractor build the tab; a call made after the
        ' dialog has loaded sets it, but no tab appears until the next load.
        m_bExtractorOptions = True
        ' The single-proxy boxes are enabled only for option 1 with bEnable True, and the login id
        ' and password boxes follow the option, not chkProxyCustLogin's tick. Example: (1, True)
        ' enables these five and disables the four list controls; (2, True) does the reverse; and
        ' (0, True), any other number, or bEnable False disables all nine.
        For Each oControl As Control In New Control() {txtProxyCustIP, txtProxyCustPort, chkProxyCustLogin, txtProxyCustLoginId, txtProxyCustLoginPwd}
            oControl.Enabled = bEnable AndAlso iProxyOption = 1
        Next
        For Each oControl As Control In New Control() {txtProxyListPath, chkProxyListUpdateStatus, chkProxyListLowProxyCountWarning, chkProxyListNoIERunning}
            oControl.Enabled = bEnable AndAlso iProxyOption = 2
        Next
    End Sub

    ''' <summary>
    ''' Lists the export fields: the names in the first column of the table, all checked.
    ''' </summary>
    Public Sub SetupExportColumns(ByVal oFields As DataTable)
        ' Cleared first, so each call replaces the list rather than adding to it; a Nothing table,
        ' or one with no columns, leaves it empty.
        chklstExportFields.Items.Clear()
        If oFields Is Nothing OrElse oFields.Columns.Count = 0 Then Return
        For Each oRow As DataRow In oFields.Rows
            ' Only column 0 is read, and each name is added checked; Convert.ToString turns DBNull
            ' into an empty string, so a null cell still gives an empty item, and a name found
            ' twice is listed twice.
            chklstExportFields.Items.Add(Convert.ToString(oRow(0)), True)
        Next
    End Sub

    ''' <summary>
    ''' The list is filled on the first call, so index 0 is ',', 1 is ';' and 2 is '|'; an index
    ''' outside 0 to 2, such as -1, leaves the current choice as it is, which on a fresh list means
    ''' none.
    ''' </summary>
    Public Sub SetExportMultiItemsDelimitedChar(ByVal iIndex As Integer)
        If cboExportMultiItemsDelimitedChar.Items.Count = 0 Then cboExportMultiItemsDelimitedChar.Items.AddRange(New Object() {",", ";", "|"})
        If iIndex >= 0 AndAlso iIndex < cboExportMultiItemsDelimitedChar.Items.Count Then cboExportMultiItemsDelimitedChar.SelectedIndex = iIndex
    End Sub

End Class
