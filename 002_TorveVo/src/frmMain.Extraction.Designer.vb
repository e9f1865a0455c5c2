Partial Class frmMain

    ''' <summary>
    ''' Controls that the extraction files name under a second name: each field is set to the
    ''' one control that serves both names in InitializeExtractionComponents.
    ''' </summary>
    Friend WithEvents ButtonStart As System.Windows.Forms.Button
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnPause As System.Windows.Forms.Button
    Friend WithEvents btnResume As System.Windows.Forms.Button
    Friend WithEvents tbrStop As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents btnSettings As System.Windows.Forms.Button
    Friend WithEvents DisplayMain As System.Windows.Forms.TextBox
    Friend WithEvents GridMain As System.Windows.Forms.DataGridView
    Friend WithEvents GridListItems As System.Windows.Forms.DataGridView
    Friend WithEvents dgvScrapeAreas As System.Windows.Forms.DataGridView
    Friend WithEvents dgResultManager As System.Windows.Forms.DataGridView
    Friend WithEvents StatusStripMain As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusText As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents dgvProxy As System.Windows.Forms.DataGridView
    Friend WithEvents dgvConfigureProxyList As System.Windows.Forms.DataGridView
    Friend WithEvents dgr_ProxyList As System.Windows.Forms.DataGridView
    Friend WithEvents tabpageConfigureProxy As System.Windows.Forms.TabPage
    Friend WithEvents lblConfigureProxyFile As System.Windows.Forms.TextBox
    Friend WithEvents lblConfigureProxyFileCount As System.Windows.Forms.TextBox
    Friend WithEvents lbl_ProxyList_ProxyCount As System.Windows.Forms.TextBox
    Friend WithEvents lbl_ProxyList_ActiveProxyCount As System.Windows.Forms.TextBox
    Friend WithEvents lbl_ProxyList_ExceedFailedProxyCount As System.Windows.Forms.TextBox
    Friend WithEvents lblConfigureProxyNotReadyCount As System.Windows.Forms.TextBox
    Friend WithEvents txtConfigureProxySuccessPercent As System.Windows.Forms.TextBox
    Friend WithEvents txtProxyOverallSuccess As System.Windows.Forms.TextBox
    Friend WithEvents cboConfigureProxySuccessRate As System.Windows.Forms.ComboBox
    Friend WithEvents nud_ProxyCheckerCONFIG_PROXIES_OFFLINED_FOR_SR_BELOW As System.Windows.Forms.ComboBox
    Friend WithEvents ofdConfigureProxyList As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cxm_PageRank_Main As System.Windows.Forms.ToolTip

    ''' <summary>
    ''' Controls that only the code files name: the status box with its counters and search fields,
    ''' the licence tab, the result lists and the page-rank options button.
    ''' </summary>
    Friend WithEvents grpboxStatus As System.Windows.Forms.GroupBox
    Friend WithEvents GroupControlLicense As System.Windows.Forms.GroupBox
    Friend WithEvents lblTotalCount As System.Windows.Forms.Label
    Friend WithEvents LabelKeyword As System.Windows.Forms.Label
    Friend WithEvents txtCategory As System.Windows.Forms.TextBox
    Friend WithEvents txtLocation As System.Windows.Forms.TextBox
    Friend WithEvents txtPageStart As System.Windows.Forms.TextBox
    Friend WithEvents txtPageEnd As System.Windows.Forms.TextBox
    Friend WithEvents txtRecordsMax As System.Windows.Forms.TextBox
    Friend WithEvents cboProxyOption As System.Windows.Forms.ComboBox
    Friend WithEvents chkIndexPageOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkWebsiteExtract As System.Windows.Forms.CheckBox
    Friend WithEvents cboxDupRecord As System.Windows.Forms.CheckBox
    Friend WithEvents tabPageLicense As System.Windows.Forms.TabPage
    Friend WithEvents lstWarning As System.Windows.Forms.ListBox
    Friend WithEvents lstError As System.Windows.Forms.ListBox
    Friend WithEvents btn_PageRankSorter_BrowsePRLOADFile As System.Windows.Forms.Button
    Friend WithEvents tlsTools As System.Windows.Forms.ToolStrip
    Friend WithEvents mnu_Tools_PP As System.Windows.Forms.ToolStripButton
    Friend WithEvents tls_Page_Policing As System.Windows.Forms.ToolStripButton
    Friend WithEvents Page_ORec As System.Windows.Forms.ToolStripButton
    Friend WithEvents tls_DNSCache As System.Windows.Forms.ToolStripButton
    Friend WithEvents SelectAllToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnu_Help_Additional As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmiHelpSupportTutorialFiles As System.Windows.Forms.ToolStripButton
    Friend WithEvents col_ProgressData_ProxyAddress As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_ProgressData_URLAddress As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_ProgressData_OutputPath As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_ProgressData_Status As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_ProgressData_CurrentDownloadSpeed As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_ProgressData_BytesSoFar As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' Creates the extraction controls (frmMain.vb and the other files) below the screen that
    ''' InitializeComponent builds, and gives the second names their control.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeExtractionComponents()
        Me.SuspendLayout()
        ' The screen above keeps its place and size: anchors would stretch it as the window grows.
        Dim oBounds As New Dictionary(Of Control, Rectangle)
        For Each oControl As Control In Me.Controls
            oBounds(oControl) = oControl.Bounds
        Next
        ' The extraction area starts below the screen above, as large as that screen came out.
        Dim iBase As Integer = 0
        For Each kv As KeyValuePair(Of Control, Rectangle) In oBounds
            If kv.Key.Dock = DockStyle.None Then iBase = Math.Max(iBase, kv.Value.Bottom)
        Next
        Me.AutoScaleMode = AutoScaleMode.None
        Me.ClientSize = New Size(Me.ClientSize.Width, iBase + 280)
        For Each kv As KeyValuePair(Of Control, Rectangle) In oBounds
            If kv.Key.Dock = DockStyle.None Then kv.Key.Bounds = kv.Value
        Next

        ' Search grid: dgvMain keeps its place and takes the search columns.
        Me.colId = New DataGridViewTextBoxColumn With {.Name = "GridColumnId", .HeaderText = "Id", .Width = 40}
        Me.colUrlBase = New DataGridViewTextBoxColumn With {.Name = "colUrlBase", .HeaderText = "Url", .Width = 160}
        Me.colName = New DataGridViewTextBoxColumn With {.Name = "colName", .HeaderText = "Name", .Width = 120}
        Me.colPageStart = New DataGridViewTextBoxColumn With {.Name = "colPageStart", .HeaderText = "Page start", .Width = 50}
        Me.colPageEnd = New DataGridViewTextBoxColumn With {.Name = "colPageEnd", .HeaderText = "Page end", .Width = 50}
        Me.colStartTime = New DataGridViewTextBoxColumn With {.Name = "colStartTime", .HeaderText = "Start time", .Width = 100}
        Me.colExpectedRecords = New DataGridViewTextBoxColumn With {.Name = "colExpectedRecords", .HeaderText = "Expected", .Width = 60}
        Me.colRecordsExtracted = New DataGridViewTextBoxColumn With {.Name = "colRecordsExtracted", .HeaderText = "Extracted", .Width = 60}
        Me.colRecordsExtractedUnique = New DataGridViewTextBoxColumn With {.Name = "colRecordsExtractedUnique", .HeaderText = "Unique", .Width = 60}
        Me.colTotalRecords = New DataGridViewTextBoxColumn With {.Name = "colTotalRecords", .HeaderText = "Total", .Width = 50}
        Me.colIndexPage = New DataGridViewTextBoxColumn With {.Name = "colIndexPage", .HeaderText = "Index page", .Width = 50}
        Me.colStatus = New DataGridViewTextBoxColumn With {.Name = "colStatus", .HeaderText = "Status", .Width = 70}
        Me.colLastUpdateTime = New DataGridViewTextBoxColumn With {.Name = "colLastUpdateTime", .HeaderText = "Last update", .Width = 100}
        Me.dgvMain.Columns.Clear()
        Me.dgvMain.Columns.AddRange(New DataGridViewColumn() {Me.colId, Me.colUrlBase, Me.colName, Me.colPageStart, Me.colPageEnd, Me.colStartTime, Me.colExpectedRecords, Me.colRecordsExtracted, Me.colRecordsExtractedUnique, Me.colTotalRecords, Me.colIndexPage, Me.colStatus, Me.colLastUpdateTime})
        Me.dgvMain.AllowUserToAddRows = False
        Me.dgvMain.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.dgvMain.MultiSelect = True

        ' Command buttons.
        Me.cmdKeywordsAdd = NewCommandButton("Add search", 0)
        Me.cmdKeywordsFileAdd = NewCommandButton("Add file", 1)
        Me.cmdResetAll = NewCommandButton("Clear", 2)
        Me.cmdStart = NewCommandButton("Start", 3)
        Me.tbrStop = NewCommandButton("Stop", 4)
        Me.cmdExport = NewCommandButton("Export", 5)
        Me.cmdOpenExportFolder = NewCommandButton("Export folder", 6)
        Me.cmdOptions = NewCommandButton("Options", 7)
        Me.cmdLicense = NewCommandButton("License", 8)
        Me.cmdHelp = NewCommandButton("Help", 9)
        Me.lblYPIndexPageURL = New Label With {.Text = "Index page", .Location = New Point(980, iBase + 60), .Visible = False, .AutoSize = True}
        Me.txtYPIndexPageURL = New TextBox With {.Location = New Point(2, 0), .Width = 10, .Visible = False}

        ' Status box with the counters and the search fields of ToggleUI.
        Me.grpboxStatus = New GroupBox With {.Text = String.Empty, .Location = New Point(806, iBase + 36), .Size = New Size(208, 196), .Name = "grpboxStatus"}
        Me.lblTotalCount = New Label With {.Location = New Point(6, 16), .Size = New Size(196, 16), .Name = "lblTotalCount"}
        Me.LabelKeyword = New Label With {.Location = New Point(6, 34), .Size = New Size(196, 16), .Name = "LabelKeyword"}
        Me.txtCategory = New TextBox With {.Location = New Point(6, 54), .Width = 96, .Name = "txtCategory"}
        Me.txtLocation = New TextBox With {.Location = New Point(106, 54), .Width = 96, .Name = "txtLocation"}
        Me.txtPageStart = New TextBox With {.Location = New Point(6, 80), .Width = 60, .Name = "txtPageStart"}
        Me.txtPageEnd = New TextBox With {.Location = New Point(72, 80), .Width = 60, .Name = "txtPageEnd"}
        Me.txtRecordsMax = New TextBox With {.Location = New Point(138, 80), .Width = 64, .Name = "txtRecordsMax"}
        Me.cboProxyOption = New ComboBox With {.Location = New Point(6, 106), .Width = 196, .DropDownStyle = ComboBoxStyle.DropDownList, .Name = "cboProxyOption"}
        Me.chkIndexPageOnly = New CheckBox With {.Location = New Point(6, 132), .Size = New Size(196, 20), .Text = "Index pages only", .Name = "chkIndexPageOnly"}
        Me.chkWebsiteExtract = New CheckBox With {.Location = New Point(6, 154), .Size = New Size(196, 20), .Text = "Website extract", .Name = "chkWebsiteExtract"}
        Me.cboxDupRecord = New CheckBox With {.Location = New Point(6, 172), .Size = New Size(196, 20), .Text = "Duplicates", .Visible = False, .Name = "cboxDupRecord"}
        Me.GroupControlLicense = New GroupBox With {.Location = New Point(106, 150), .Size = New Size(96, 40), .Name = "GroupControlLicense"}
        Me.grpboxStatus.Controls.AddRange(New Control() {Me.lblTotalCount, Me.LabelKeyword, Me.txtCategory, Me.txtLocation, Me.txtPageStart, Me.txtPageEnd, Me.txtRecordsMax, Me.cboProxyOption, Me.chkIndexPageOnly, Me.chkWebsiteExtract, Me.cboxDupRecord, Me.GroupControlLicense})

        ' Tabs: the log, the leads and the proxy list.
        Me.tabMain = New TabControl With {.Location = New Point(2, iBase + 36), .Size = New Size(800, 196), .Name = "tabMain"}
        Me.tpgInfoView = New TabPage With {.Text = "Log", .Name = "tpgInfoView"}
        Me.tpgGridView = New TabPage With {.Text = "Leads", .Name = "tpgGridView"}
        Me.tpgProxyList = New TabPage With {.Text = "Proxy list", .Name = "tpgProxyList"}
        Me.tabPageLicense = New TabPage With {.Text = "License", .Name = "tabPageLicense"}
        Me.txtDisplay = New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill, .Name = "txtDisplay"}
        Me.tpgInfoView.Controls.Add(Me.txtDisplay)
        Me.dgvDisplay = New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .ReadOnly = True, .Name = "dgvDisplay"}
        Me.colBusinessName = NewLeadColumn("colBusinessName") : Me.colFullAddress = NewLeadColumn("colFullAddress")
        Me.colStreetAddress = NewLeadColumn("colStreetAddress") : Me.colLocality = NewLeadColumn("colLocality")
        Me.colProvince = NewLeadColumn("colProvince") : Me.colPostalCode = NewLeadColumn("colPostalCode")
        Me.colTelephone = NewLeadColumn("colTelephone") : Me.colFax = NewLeadColumn("colFax")
        Me.colMobile = NewLeadColumn("colMobile") : Me.colEmail = NewLeadColumn("colEmail")
        Me.colWebsite = NewLeadColumn("colWebsite") : Me.colYPLink = NewLeadColumn("colYPLink")
        Me.colDesc = NewLeadColumn("colDesc") : Me.colCategories = NewLeadColumn("colCategories")
        Me.colServices = NewLeadColumn("colServices") : Me.colPayment = NewLeadColumn("colPayment")
        Me.colLanguages = NewLeadColumn("colLanguages") : Me.colHours = NewLeadColumn("colHours")
        Me.colLatitude = NewLeadColumn("colLatitude") : Me.colLongitude = NewLeadColumn("colLongitude")
        Me.colRating = NewLeadColumn("colRating") : Me.colReview = NewLeadColumn("colReview")
        Me.colUrlMap = NewLeadColumn("colUrlMap") : Me.colWebMobileFriendly = NewLeadColumn("colWebMobileFriendly")
        Me.colUrlMobile = NewLeadColumn("colUrlMobile") : Me.colWebFlashBased = NewLeadColumn("colWebFlashBased")
        Me.colWebTitle = NewLeadColumn("colWebTitle") : Me.colWebMetaKeywords = NewLeadColumn("colWebMetaKeywords")
        Me.colWebMetaDesc = NewLeadColumn("colWebMetaDesc") : Me.colUrlFacebook = NewLeadColumn("colUrlFacebook")
        Me.colWhoIsWebsiteAvailable = NewLeadColumn("colWhoIsWebsiteAvailable") : Me.colWhoIsResult = NewLeadColumn("colWhoIsResult")
        Me.colWhoIsRegistrant = NewLeadColumn("colWhoIsRegistrant") : Me.colWhoIsRegistrantContact = NewLeadColumn("colWhoIsRegistrantContact")
        Me.colUrlTwitter = NewLeadColumn("colUrlTwitter")
        Me.dgvDisplay.Columns.AddRange(New DataGridViewColumn() {Me.colBusinessName, Me.colFullAddress, Me.colStreetAddress, Me.colLocality, Me.colProvince, Me.colPostalCode, Me.colTelephone, Me.colFax, Me.colMobile, Me.colEmail, Me.colWebsite, Me.colYPLink, Me.colDesc, Me.colCategories, Me.colServices, Me.colPayment, Me.colLanguages, Me.colHours, Me.colLatitude, Me.colLongitude, Me.colRating, Me.colReview, Me.colUrlMap, Me.colWebMobileFriendly, Me.colUrlMobile, Me.colWebFlashBased, Me.colWebTitle, Me.colWebMetaKeywords, Me.colWebMetaDesc, Me.colUrlFacebook, Me.colWhoIsWebsiteAvailable, Me.colWhoIsResult, Me.colWhoIsRegistrant, Me.colWhoIsRegistrantContact, Me.colUrlTwitter})
        ' Headings of the values that DisplayMainDataGrid adds, in its order.
        Dim szLeadHeadings() As String = {"Category", "Suburb", "Postcode", "Region", "Country", "Url", "Name", "Phone", "Phone source", "Detail page", "Listed name", "Listed phone", "Address", "Business name", "Contact name", "Extra", "Category heading", "Website", "Keywords", "Description", "Ad code", "Ad script", "Payment options", "Mobile friendly", "Category full", "Flash based", "Hours", "Fax", "Video codes", "Member pages", "Website addresses", "Coupon codes", "Sponsored", "Small ad code", "Small ad script"}
        For i As Integer = 0 To szLeadHeadings.Length - 1
            Me.dgvDisplay.Columns(i).HeaderText = szLeadHeadings(i)
        Next
        Me.tpgGridView.Controls.Add(Me.dgvDisplay)

        ' Proxy list tab.
        Me.colProxy = New DataGridViewTextBoxColumn With {.Name = "col_ProxyList_ProxyAddress", .HeaderText = "Proxy", .Width = 120}
        Me.colLastAccessWorker = New DataGridViewTextBoxColumn With {.Name = "colLastAccessWorker", .HeaderText = "Worker", .Width = 60}
        Me.colLastAccessTime = New DataGridViewTextBoxColumn With {.Name = "colLastAccessTime", .HeaderText = "Last access", .Width = 130}
        Me.colSuccessCount = New DataGridViewTextBoxColumn With {.Name = "colSuccessCount", .HeaderText = "Success", .Width = 55}
        Me.colFailCount = New DataGridViewTextBoxColumn With {.Name = "colFailCount", .HeaderText = "Fail", .Width = 45}
        Me.colSuccessRate = New DataGridViewTextBoxColumn With {.Name = "colSuccessRate", .HeaderText = "Rate", .Width = 45}
        Me.colProxyStatus = New DataGridViewTextBoxColumn With {.Name = "col_ProxyList_CurrentStatus", .HeaderText = "Status", .Width = 80}
        Me.dgvProxyList = New DataGridView With {.Location = New Point(3, 3), .Size = New Size(560, 162), .AllowUserToAddRows = False, .ReadOnly = True, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .Name = "dgvProxyList"}
        Me.dgvProxyList.Columns.AddRange(New DataGridViewColumn() {Me.colProxy, Me.colLastAccessWorker, Me.colLastAccessTime, Me.colSuccessCount, Me.colFailCount, Me.colSuccessRate, Me.colProxyStatus})
        Me.Label6 = New Label With {.Text = "File", .Location = New Point(568, 6), .AutoSize = True}
        Me.txtProxyListFilePath = New TextBox With {.Location = New Point(600, 3), .Width = 188, .ReadOnly = True, .Name = "txtProxyListFilePath"}
        Me.Label5 = New Label With {.Text = "Total", .Location = New Point(568, 30), .AutoSize = True}
        Me.txtProxyTotal = New TextBox With {.Location = New Point(600, 27), .Width = 40, .ReadOnly = True, .Name = "txtProxyTotal"}
        Me.Label3 = New Label With {.Text = "Online", .Location = New Point(644, 30), .AutoSize = True}
        Me.txtProxyOnline = New TextBox With {.Location = New Point(686, 27), .Width = 30, .ReadOnly = True, .Name = "txtProxyOnline"}
        Me.Label4 = New Label With {.Text = "Offline", .Location = New Point(718, 30), .AutoSize = True}
        Me.txtProxyOffline = New TextBox With {.Location = New Point(758, 27), .Width = 30, .ReadOnly = True, .Name = "txtProxyOffline"}
        Me.Label7 = New Label With {.Text = "Success", .Location = New Point(568, 54), .AutoSize = True}
        Me.txtProxyOverallSuccessRate = New TextBox With {.Location = New Point(620, 51), .Width = 60, .ReadOnly = True, .Name = "txtProxyOverallSuccessRate"}
        Me.lblProxyListSetOffline = New Label With {.Text = "Offline below %", .Location = New Point(684, 54), .AutoSize = True}
        Me.cboProxyListSetOffline = New ComboBox With {.Location = New Point(568, 75), .Width = 60, .Name = "cboProxyListSetOffline"}
        Me.Label8 = New Label With {.Text = String.Empty, .Location = New Point(632, 78), .AutoSize = True}
        Me.cmdProxyListUpdate = NewProxyButton("Save status", 0)
        Me.cmdProxyListRemoveOffline = NewProxyButton("Remove offline", 1)
        Me.cmdProxyListRefillProxies = NewProxyButton("Refill", 2)
        Me.cmdProxyListRemoveSelectedProxy = NewProxyButton("Remove", 3)
        Me.cmdProxyListSetOffline = NewProxyButton("Set offline", 4)
        Me.cmdProxyListResetStatus = NewProxyButton("Reset", 5)
        Me.cmdProxyListDelTempFiles = NewProxyButton("Temp files", 6)
        Me.cmdProxyListProxyEasy = NewProxyButton("ProxyEasy", 7)
        Me.PictureBox1 = New PictureBox With {.Size = New Size(1, 1), .Visible = False}
        Me.picCompare = New PictureBox With {.Size = New Size(1, 1), .Visible = False}
        Me.ofdRefillProxyList = New OpenFileDialog
        Me.tpgProxyList.Controls.AddRange(New Control() {Me.dgvProxyList, Me.Label6, Me.txtProxyListFilePath, Me.Label5, Me.txtProxyTotal, Me.Label3, Me.txtProxyOnline, Me.Label4, Me.txtProxyOffline, Me.Label7, Me.txtProxyOverallSuccessRate, Me.lblProxyListSetOffline, Me.cboProxyListSetOffline, Me.Label8, Me.cmdProxyListUpdate, Me.cmdProxyListRemoveOffline, Me.cmdProxyListRefillProxies, Me.cmdProxyListRemoveSelectedProxy, Me.cmdProxyListSetOffline, Me.cmdProxyListResetStatus, Me.cmdProxyListDelTempFiles, Me.cmdProxyListProxyEasy, Me.PictureBox1, Me.picCompare})
        Me.tabMain.TabPages.AddRange(New TabPage() {Me.tpgInfoView, Me.tpgGridView, Me.tpgProxyList})

        ' Status strip.
        Me.slbMain = New ToolStripStatusLabel With {.Spring = True, .TextAlign = ContentAlignment.MiddleLeft}
        Me.slbExtractMode = New ToolStripStatusLabel
        Me.slbProxy = New ToolStripStatusLabel
        Me.slbYPFreeRunner = New ToolStripStatusLabel
        Me.stsMain = New StatusStrip With {.Name = "stsMain"}
        Me.stsMain.Items.AddRange(New ToolStripItem() {Me.slbMain, Me.slbExtractMode, Me.slbProxy, Me.slbYPFreeRunner})

        ' Tools of the Pro and Custom editions (SetEnb).
        Me.mnu_Tools_PP = New ToolStripButton With {.Text = "PP", .Name = "mnu_Tools_PP"}
        Me.tls_Page_Policing = New ToolStripButton With {.Text = "Page Policing", .Name = "tls_Page_Policing"}
        Me.Page_ORec = New ToolStripButton With {.Text = "ORec", .Name = "Page_ORec"}
        Me.tls_DNSCache = New ToolStripButton With {.Text = "DNS Cache", .Name = "tls_DNSCache"}
        Me.SelectAllToolStripButton = New ToolStripButton With {.Text = "Select all", .Name = "SelectAllToolStripButton"}
        Me.mnu_Help_Additional = New ToolStripButton With {.Text = "?", .Name = "mnu_Help_Additional"}
        Me.tsmiHelpSupportTutorialFiles = New ToolStripButton With {.Text = "Tutorials", .Name = "tsmiHelpSupportTutorialFiles"}
        Me.tlsTools = New ToolStrip With {.Dock = DockStyle.None, .Location = New Point(806, iBase + 234), .GripStyle = ToolStripGripStyle.Hidden, .Name = "tlsTools"}
        Me.tlsTools.Items.AddRange(New ToolStripItem() {Me.SelectAllToolStripButton, Me.mnu_Tools_PP, Me.tls_Page_Policing, Me.Page_ORec, Me.tls_DNSCache, Me.mnu_Help_Additional, Me.tsmiHelpSupportTutorialFiles})

        Me.tipMain = New ToolTip(Me.components)
        Me.lstWarning = New ListBox With {.Visible = False}
        Me.lstError = New ListBox With {.Visible = False}
        Me.btn_PageRankSorter_BrowsePRLOADFile = NewCommandButton("Page rank", 10)
        Me.btn_PageRankSorter_BrowsePRLOADFile.Width = 62
        Me.col_ProgressData_ProxyAddress = New DataGridViewTextBoxColumn
        Me.col_ProgressData_URLAddress = New DataGridViewTextBoxColumn
        Me.col_ProgressData_OutputPath = New DataGridViewTextBoxColumn
        Me.col_ProgressData_Status = New DataGridViewTextBoxColumn
        Me.col_ProgressData_CurrentDownloadSpeed = New DataGridViewTextBoxColumn
        Me.col_ProgressData_BytesSoFar = New DataGridViewTextBoxColumn

        Me.Controls.AddRange(New Control() {Me.cmdKeywordsAdd, Me.cmdKeywordsFileAdd, Me.cmdResetAll, Me.cmdStart, Me.tbrStop, Me.cmdExport, Me.cmdOpenExportFolder, Me.cmdOptions, Me.cmdLicense, Me.cmdHelp, Me.btn_PageRankSorter_BrowsePRLOADFile, Me.lblYPIndexPageURL, Me.txtYPIndexPageURL, Me.tabMain, Me.grpboxStatus, Me.tlsTools, Me.stsMain, Me.lstWarning, Me.lstError})

        ' The second names of the controls above.
        Me.ButtonStart = Me.cmdStart
        Me.btnStart = Me.cmdStart
        Me.btnPause = Me.cmdStart
        Me.btnResume = Me.cmdStart
        Me.btnStop = Me.tbrStop
        Me.cmdKeywordsClear = Me.cmdResetAll
        Me.btnClear = Me.cmdResetAll
        Me.btnExport = Me.cmdExport
        Me.btnSettings = Me.cmdOptions
        Me.DisplayMain = Me.txtDisplay
        Me.GridMain = Me.dgvMain
        Me.GridListItems = Me.dgvMain
        Me.dgvScrapeAreas = Me.dgvMain
        Me.dgResultManager = Me.dgvMain
        Me.StatusStripMain = Me.stsMain
        Me.ToolStripStatusText = Me.slbMain
        Me.dgvProxy = Me.dgvProxyList
        Me.dgvConfigureProxyList = Me.dgvProxyList
        Me.dgr_ProxyList = Me.dgvProxyList
        Me.tabpageConfigureProxy = Me.tpgProxyList
        Me.lblConfigureProxyFile = Me.txtProxyListFilePath
        Me.lblConfigureProxyFileCount = Me.txtProxyTotal
        Me.lbl_ProxyList_ProxyCount = Me.txtProxyTotal
        Me.lbl_ProxyList_ActiveProxyCount = Me.txtProxyOnline
        Me.lbl_ProxyList_ExceedFailedProxyCount = Me.txtProxyOffline
        Me.lblConfigureProxyNotReadyCount = Me.txtProxyOffline
        Me.txtConfigureProxySuccessPercent = Me.txtProxyOverallSuccessRate
        Me.txtProxyOverallSuccess = Me.txtProxyOverallSuccessRate
        Me.cboConfigureProxySuccessRate = Me.cboProxyListSetOffline
        Me.nud_ProxyCheckerCONFIG_PROXIES_OFFLINED_FOR_SR_BELOW = Me.cboProxyListSetOffline
        Me.ofdConfigureProxyList = Me.ofdRefillProxyList
        Me.cxm_PageRank_Main = Me.tipMain

        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Function NewCommandButton(ByVal szText As String, ByVal iSlot As Integer) As Button
        Return New Button With {.Text = szText, .Location = New Point(2 + iSlot * 91, Me.ClientSize.Height - 274), .Size = New Size(88, 28), .UseVisualStyleBackColor = True}
    End Function

    Private Function NewProxyButton(ByVal szText As String, ByVal iSlot As Integer) As Button
        Return New Button With {.Text = szText, .Location = New Point(568 + (iSlot Mod 2) * 112, 100 + (iSlot \ 2) * 22), .Size = New Size(108, 21), .UseVisualStyleBackColor = True}
    End Function

    Private Function NewLeadColumn(ByVal szName As String) As DataGridViewTextBoxColumn
        Return New DataGridViewTextBoxColumn With {.Name = szName, .HeaderText = szName.Substring(3), .Width = 90}
    End Function

End Class
