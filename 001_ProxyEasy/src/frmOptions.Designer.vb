<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cboProxyDisplayOrder = New System.Windows.Forms.ComboBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.lstProxyBypass = New System.Windows.Forms.ListBox()
        Me.chkTargetProxyElite = New System.Windows.Forms.CheckBox()
        Me.chkTargetProxyAnonymous = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtProxyCount = New System.Windows.Forms.TextBox()
        Me.chkTargetProxyTransparent = New System.Windows.Forms.CheckBox()
        Me.optProxyCount = New System.Windows.Forms.RadioButton()
        Me.optScrapeAll = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.chkJudgeEnabled = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmdJudgeRestoreDefault = New System.Windows.Forms.Button()
        Me.cboJudgeMaxConcurrent = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboJudgeConnectionRetry = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboJudgeConnectionTimeout = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblExportFileLiteModeMsg = New System.Windows.Forms.Label()
        Me.cmdWorkerRestoreDefault = New System.Windows.Forms.Button()
        Me.cboWorkerMaxConcurrent = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboWorkerConnectionRetry = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboWorkerConnectionTimeout = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.txtServerProxySourceUrls = New System.Windows.Forms.TextBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdDefaultProxySourceUrls = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtProxySourceUrls = New System.Windows.Forms.TextBox()
        Me.cmdOkay = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.chkFindProxiesInChildPages = New System.Windows.Forms.CheckBox()
        Me.tabMain.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.TabPage2)
        Me.tabMain.Controls.Add(Me.TabPage1)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.tabMain.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabMain.ItemSize = New System.Drawing.Size(90, 30)
        Me.tabMain.Location = New System.Drawing.Point(0, 0)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(758, 451)
        Me.tabMain.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 34)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(750, 413)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Settings"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkFindProxiesInChildPages)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.cboProxyDisplayOrder)
        Me.GroupBox4.Controls.Add(Me.Button2)
        Me.GroupBox4.Controls.Add(Me.Button1)
        Me.GroupBox4.Controls.Add(Me.TextBox1)
        Me.GroupBox4.Controls.Add(Me.lstProxyBypass)
        Me.GroupBox4.Controls.Add(Me.chkTargetProxyElite)
        Me.GroupBox4.Controls.Add(Me.chkTargetProxyAnonymous)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.txtProxyCount)
        Me.GroupBox4.Controls.Add(Me.chkTargetProxyTransparent)
        Me.GroupBox4.Controls.Add(Me.optProxyCount)
        Me.GroupBox4.Controls.Add(Me.optScrapeAll)
        Me.GroupBox4.Location = New System.Drawing.Point(378, 7)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(364, 400)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Scraper Settings"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(15, 29)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(101, 18)
        Me.Label11.TabIndex = 12
        Me.Label11.Text = "Proxy Display"
        '
        'cboProxyDisplayOrder
        '
        Me.cboProxyDisplayOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProxyDisplayOrder.DropDownWidth = 480
        Me.cboProxyDisplayOrder.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProxyDisplayOrder.FormattingEnabled = True
        Me.cboProxyDisplayOrder.Location = New System.Drawing.Point(17, 54)
        Me.cboProxyDisplayOrder.Name = "cboProxyDisplayOrder"
        Me.cboProxyDisplayOrder.Size = New System.Drawing.Size(334, 24)
        Me.cboProxyDisplayOrder.TabIndex = 11
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(284, 360)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(67, 25)
        Me.Button2.TabIndex = 10
        Me.Button2.Text = "Clear"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(232, 360)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(46, 25)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "Okay"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(209, 328)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(142, 26)
        Me.TextBox1.TabIndex = 8
        Me.TextBox1.Text = "dialog caption"
        Me.TextBox1.Visible = False
        '
        'lstProxyBypass
        '
        Me.lstProxyBypass.FormattingEnabled = True
        Me.lstProxyBypass.ItemHeight = 18
        Me.lstProxyBypass.Location = New System.Drawing.Point(61, 345)
        Me.lstProxyBypass.Name = "lstProxyBypass"
        Me.lstProxyBypass.Size = New System.Drawing.Size(142, 40)
        Me.lstProxyBypass.TabIndex = 7
        Me.lstProxyBypass.Visible = False
        '
        'chkTargetProxyElite
        '
        Me.chkTargetProxyElite.AutoSize = True
        Me.chkTargetProxyElite.Location = New System.Drawing.Point(286, 280)
        Me.chkTargetProxyElite.Name = "chkTargetProxyElite"
        Me.chkTargetProxyElite.Size = New System.Drawing.Size(58, 22)
        Me.chkTargetProxyElite.TabIndex = 6
        Me.chkTargetProxyElite.Text = "Elite"
        Me.chkTargetProxyElite.UseVisualStyleBackColor = True
        Me.chkTargetProxyElite.Visible = False
        '
        'chkTargetProxyAnonymous
        '
        Me.chkTargetProxyAnonymous.AutoSize = True
        Me.chkTargetProxyAnonymous.Location = New System.Drawing.Point(172, 280)
        Me.chkTargetProxyAnonymous.Name = "chkTargetProxyAnonymous"
        Me.chkTargetProxyAnonymous.Size = New System.Drawing.Size(108, 22)
        Me.chkTargetProxyAnonymous.TabIndex = 5
        Me.chkTargetProxyAnonymous.Text = "Transparent"
        Me.chkTargetProxyAnonymous.UseVisualStyleBackColor = True
        Me.chkTargetProxyAnonymous.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(239, 245)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(103, 18)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "proxies each."
        Me.Label8.Visible = False
        '
        'txtProxyCount
        '
        Me.txtProxyCount.Location = New System.Drawing.Point(172, 241)
        Me.txtProxyCount.Name = "txtProxyCount"
        Me.txtProxyCount.Size = New System.Drawing.Size(58, 26)
        Me.txtProxyCount.TabIndex = 3
        Me.txtProxyCount.Visible = False
        '
        'chkTargetProxyTransparent
        '
        Me.chkTargetProxyTransparent.AutoSize = True
        Me.chkTargetProxyTransparent.Location = New System.Drawing.Point(43, 280)
        Me.chkTargetProxyTransparent.Name = "chkTargetProxyTransparent"
        Me.chkTargetProxyTransparent.Size = New System.Drawing.Size(110, 22)
        Me.chkTargetProxyTransparent.TabIndex = 2
        Me.chkTargetProxyTransparent.Text = "Google Safe"
        Me.chkTargetProxyTransparent.UseVisualStyleBackColor = True
        Me.chkTargetProxyTransparent.Visible = False
        '
        'optProxyCount
        '
        Me.optProxyCount.AutoSize = True
        Me.optProxyCount.Location = New System.Drawing.Point(24, 242)
        Me.optProxyCount.Name = "optProxyCount"
        Me.optProxyCount.Size = New System.Drawing.Size(142, 22)
        Me.optProxyCount.TabIndex = 1
        Me.optProxyCount.TabStop = True
        Me.optProxyCount.Text = "Scrape about"
        Me.optProxyCount.UseVisualStyleBackColor = True
        Me.optProxyCount.Visible = False
        '
        'optScrapeAll
        '
        Me.optScrapeAll.AutoSize = True
        Me.optScrapeAll.Location = New System.Drawing.Point(24, 207)
        Me.optScrapeAll.Name = "optScrapeAll"
        Me.optScrapeAll.Size = New System.Drawing.Size(188, 22)
        Me.optScrapeAll.TabIndex = 0
        Me.optScrapeAll.TabStop = True
        Me.optScrapeAll.Text = "Scrape All Known Proxies"
        Me.optScrapeAll.UseVisualStyleBackColor = True
        Me.optScrapeAll.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.chkJudgeEnabled)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.cmdJudgeRestoreDefault)
        Me.GroupBox3.Controls.Add(Me.cboJudgeMaxConcurrent)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.cboJudgeConnectionRetry)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.cboJudgeConnectionTimeout)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 191)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(360, 216)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Proxy Judge Settings"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(117, 25)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(104, 18)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = "Judge Proxies"
        '
        'chkJudgeEnabled
        '
        Me.chkJudgeEnabled.AutoSize = True
        Me.chkJudgeEnabled.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkJudgeEnabled.Checked = True
        Me.chkJudgeEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkJudgeEnabled.Location = New System.Drawing.Point(239, 29)
        Me.chkJudgeEnabled.Name = "chkJudgeEnabled"
        Me.chkJudgeEnabled.Size = New System.Drawing.Size(15, 14)
        Me.chkJudgeEnabled.TabIndex = 16
        Me.chkJudgeEnabled.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Green
        Me.Label9.Location = New System.Drawing.Point(89, 189)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(265, 21)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "Require restart for changes to take effect."
        '
        'cmdJudgeRestoreDefault
        '
        Me.cmdJudgeRestoreDefault.Location = New System.Drawing.Point(6, 181)
        Me.cmdJudgeRestoreDefault.Name = "cmdJudgeRestoreDefault"
        Me.cmdJudgeRestoreDefault.Size = New System.Drawing.Size(77, 29)
        Me.cmdJudgeRestoreDefault.TabIndex = 6
        Me.cmdJudgeRestoreDefault.Text = "Default"
        Me.cmdJudgeRestoreDefault.UseVisualStyleBackColor = True
        '
        'cboJudgeMaxConcurrent
        '
        Me.cboJudgeMaxConcurrent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cboJudgeMaxConcurrent.FormattingEnabled = True
        Me.cboJudgeMaxConcurrent.Location = New System.Drawing.Point(239, 129)
        Me.cboJudgeMaxConcurrent.Name = "cboJudgeMaxConcurrent"
        Me.cboJudgeMaxConcurrent.Size = New System.Drawing.Size(76, 26)
        Me.cboJudgeMaxConcurrent.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(21, 132)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(200, 18)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Default proxy display order"
        '
        'cboJudgeConnectionRetry
        '
        Me.cboJudgeConnectionRetry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cboJudgeConnectionRetry.FormattingEnabled = True
        Me.cboJudgeConnectionRetry.Location = New System.Drawing.Point(239, 98)
        Me.cboJudgeConnectionRetry.Name = "cboJudgeConnectionRetry"
        Me.cboJudgeConnectionRetry.Size = New System.Drawing.Size(76, 26)
        Me.cboJudgeConnectionRetry.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(177, 100)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(44, 18)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = ""
        '
        'cboJudgeConnectionTimeout
        '
        Me.cboJudgeConnectionTimeout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cboJudgeConnectionTimeout.FormattingEnabled = True
        Me.cboJudgeConnectionTimeout.Location = New System.Drawing.Point(239, 65)
        Me.cboJudgeConnectionTimeout.Name = "cboJudgeConnectionTimeout"
        Me.cboJudgeConnectionTimeout.Size = New System.Drawing.Size(76, 26)
        Me.cboJudgeConnectionTimeout.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(40, 65)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(181, 18)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Maximum connection retry"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblExportFileLiteModeMsg)
        Me.GroupBox2.Controls.Add(Me.cmdWorkerRestoreDefault)
        Me.GroupBox2.Controls.Add(Me.cboWorkerMaxConcurrent)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.cboWorkerConnectionRetry)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.cboWorkerConnectionTimeout)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 7)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(360, 178)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = ""
        '
        'lblExportFileLiteModeMsg
        '
        Me.lblExportFileLiteModeMsg.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExportFileLiteModeMsg.ForeColor = System.Drawing.Color.Green
        Me.lblExportFileLiteModeMsg.Location = New System.Drawing.Point(89, 151)
        Me.lblExportFileLiteModeMsg.Name = "lblExportFileLiteModeMsg"
        Me.lblExportFileLiteModeMsg.Size = New System.Drawing.Size(265, 21)
        Me.lblExportFileLiteModeMsg.TabIndex = 14
        Me.lblExportFileLiteModeMsg.Text = "Require restart for changes to take effect."
        '
        'cmdWorkerRestoreDefault
        '
        Me.cmdWorkerRestoreDefault.Location = New System.Drawing.Point(6, 143)
        Me.cmdWorkerRestoreDefault.Name = "cmdWorkerRestoreDefault"
        Me.cmdWorkerRestoreDefault.Size = New System.Drawing.Size(77, 29)
        Me.cmdWorkerRestoreDefault.TabIndex = 6
        Me.cmdWorkerRestoreDefault.Text = "Default"
        Me.cmdWorkerRestoreDefault.UseVisualStyleBackColor = True
        '
        'cboWorkerMaxConcurrent
        '
        Me.cboWorkerMaxConcurrent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cboWorkerMaxConcurrent.FormattingEnabled = True
        Me.cboWorkerMaxConcurrent.Location = New System.Drawing.Point(239, 101)
        Me.cboWorkerMaxConcurrent.Name = "cboWorkerMaxConcurrent"
        Me.cboWorkerMaxConcurrent.Size = New System.Drawing.Size(76, 26)
        Me.cboWorkerMaxConcurrent.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(21, 104)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(200, 18)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Default proxy display order"
        '
        'cboWorkerConnectionRetry
        '
        Me.cboWorkerConnectionRetry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cboWorkerConnectionRetry.FormattingEnabled = True
        Me.cboWorkerConnectionRetry.Location = New System.Drawing.Point(239, 69)
        Me.cboWorkerConnectionRetry.Name = "cboWorkerConnectionRetry"
        Me.cboWorkerConnectionRetry.Size = New System.Drawing.Size(76, 26)
        Me.cboWorkerConnectionRetry.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(177, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 18)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = ""
        '
        'cboWorkerConnectionTimeout
        '
        Me.cboWorkerConnectionTimeout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cboWorkerConnectionTimeout.FormattingEnabled = True
        Me.cboWorkerConnectionTimeout.Location = New System.Drawing.Point(239, 37)
        Me.cboWorkerConnectionTimeout.Name = "cboWorkerConnectionTimeout"
        Me.cboWorkerConnectionTimeout.Size = New System.Drawing.Size(76, 26)
        Me.cboWorkerConnectionTimeout.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(40, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(181, 18)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Maximum connection retry"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TabControl1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 34)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(750, 413)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = ""
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(744, 407)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox5)
        Me.TabPage3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage3.Location = New System.Drawing.Point(4, 27)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(736, 376)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = ""
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.txtServerProxySourceUrls)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(730, 370)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = ""
        '
        'txtServerProxySourceUrls
        '
        Me.txtServerProxySourceUrls.BackColor = System.Drawing.Color.Lavender
        Me.txtServerProxySourceUrls.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServerProxySourceUrls.Location = New System.Drawing.Point(10, 26)
        Me.txtServerProxySourceUrls.Multiline = True
        Me.txtServerProxySourceUrls.Name = "txtServerProxySourceUrls"
        Me.txtServerProxySourceUrls.ReadOnly = True
        Me.txtServerProxySourceUrls.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtServerProxySourceUrls.Size = New System.Drawing.Size(710, 338)
        Me.txtServerProxySourceUrls.TabIndex = 0
        Me.txtServerProxySourceUrls.WordWrap = False
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox1)
        Me.TabPage4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage4.Location = New System.Drawing.Point(4, 27)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(736, 376)
        Me.TabPage4.TabIndex = 1
        Me.TabPage4.Text = ""
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdDefaultProxySourceUrls)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtProxySourceUrls)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(730, 370)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = ""
        '
        'cmdDefaultProxySourceUrls
        '
        Me.cmdDefaultProxySourceUrls.Location = New System.Drawing.Point(649, 327)
        Me.cmdDefaultProxySourceUrls.Name = "cmdDefaultProxySourceUrls"
        Me.cmdDefaultProxySourceUrls.Size = New System.Drawing.Size(77, 29)
        Me.cmdDefaultProxySourceUrls.TabIndex = 7
        Me.cmdDefaultProxySourceUrls.Text = "Default"
        Me.cmdDefaultProxySourceUrls.UseVisualStyleBackColor = True
        Me.cmdDefaultProxySourceUrls.Visible = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Green
        Me.Label1.Location = New System.Drawing.Point(7, 304)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(614, 70)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'txtProxySourceUrls
        '
        Me.txtProxySourceUrls.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProxySourceUrls.Location = New System.Drawing.Point(11, 26)
        Me.txtProxySourceUrls.Multiline = True
        Me.txtProxySourceUrls.Name = "txtProxySourceUrls"
        Me.txtProxySourceUrls.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtProxySourceUrls.Size = New System.Drawing.Size(710, 270)
        Me.txtProxySourceUrls.TabIndex = 0
        Me.txtProxySourceUrls.WordWrap = False
        '
        'cmdOkay
        '
        Me.cmdOkay.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOkay.Location = New System.Drawing.Point(534, 457)
        Me.cmdOkay.Name = "cmdOkay"
        Me.cmdOkay.Size = New System.Drawing.Size(89, 35)
        Me.cmdOkay.TabIndex = 1
        Me.cmdOkay.Text = "Default"
        Me.cmdOkay.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(644, 457)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(89, 35)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'chkFindProxiesInChildPages
        '
        Me.chkFindProxiesInChildPages.AutoSize = True
        Me.chkFindProxiesInChildPages.Location = New System.Drawing.Point(17, 87)
        Me.chkFindProxiesInChildPages.Name = "chkFindProxiesInChildPages"
        Me.chkFindProxiesInChildPages.Size = New System.Drawing.Size(213, 22)
        Me.chkFindProxiesInChildPages.TabIndex = 13
        Me.chkFindProxiesInChildPages.Text = "Find proxies on child webpages."
        Me.chkFindProxiesInChildPages.UseVisualStyleBackColor = True
        '
        'tpgScraperChecker: the scraper and checker settings that the main window reads
        '
        Me.tpgScraperChecker = New System.Windows.Forms.TabPage()
        Me.tpgScraperChecker.Name = "tpgScraperChecker"
        Me.tpgScraperChecker.Text = "Scraper"
        Me.tabMain.Controls.Add(Me.tpgScraperChecker)
        Me.cmbDownloadProxyListFrom = New System.Windows.Forms.ComboBox()
        Me.cmbDownloadProxyListFrom.Name = "cmbDownloadProxyListFrom"
        Me.lblScraperChecker1 = New System.Windows.Forms.Label()
        Me.lblScraperChecker1.Location = New System.Drawing.Point(10, 13)
        Me.lblScraperChecker1.Size = New System.Drawing.Size(300, 26)
        Me.lblScraperChecker1.Text = "Download proxy lists from"
        Me.tpgScraperChecker.Controls.Add(Me.lblScraperChecker1)
        Me.cmbDownloadProxyListFrom.Location = New System.Drawing.Point(320, 10)
        Me.cmbDownloadProxyListFrom.Size = New System.Drawing.Size(380, 28)
        Me.cmbDownloadProxyListFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDownloadProxyListFrom.Items.AddRange(New Object() {"Download address from the server", "Source list only"})
        Me.tpgScraperChecker.Controls.Add(Me.cmbDownloadProxyListFrom)
        Me.txtNumberOfThreads = New System.Windows.Forms.TextBox()
        Me.txtNumberOfThreads.Name = "txtNumberOfThreads"
        Me.lblScraperChecker2 = New System.Windows.Forms.Label()
        Me.lblScraperChecker2.Location = New System.Drawing.Point(10, 43)
        Me.lblScraperChecker2.Size = New System.Drawing.Size(300, 26)
        Me.lblScraperChecker2.Text = "Download threads"
        Me.tpgScraperChecker.Controls.Add(Me.lblScraperChecker2)
        Me.txtNumberOfThreads.Location = New System.Drawing.Point(320, 40)
        Me.txtNumberOfThreads.Size = New System.Drawing.Size(120, 28)
        Me.tpgScraperChecker.Controls.Add(Me.txtNumberOfThreads)
        Me.txtNumberOfThreadsToCheckProxyServers = New System.Windows.Forms.TextBox()
        Me.txtNumberOfThreadsToCheckProxyServers.Name = "txtNumberOfThreadsToCheckProxyServers"
        Me.lblScraperChecker3 = New System.Windows.Forms.Label()
        Me.lblScraperChecker3.Location = New System.Drawing.Point(10, 73)
        Me.lblScraperChecker3.Size = New System.Drawing.Size(300, 26)
        Me.lblScraperChecker3.Text = "Check threads"
        Me.tpgScraperChecker.Controls.Add(Me.lblScraperChecker3)
        Me.txtNumberOfThreadsToCheckProxyServers.Location = New System.Drawing.Point(320, 70)
        Me.txtNumberOfThreadsToCheckProxyServers.Size = New System.Drawing.Size(120, 28)
        Me.tpgScraperChecker.Controls.Add(Me.txtNumberOfThreadsToCheckProxyServers)
        Me.txtProxyCheckTimeout = New System.Windows.Forms.TextBox()
        Me.txtProxyCheckTimeout.Name = "txtProxyCheckTimeout"
        Me.lblScraperChecker4 = New System.Windows.Forms.Label()
        Me.lblScraperChecker4.Location = New System.Drawing.Point(10, 103)
        Me.lblScraperChecker4.Size = New System.Drawing.Size(300, 26)
        Me.lblScraperChecker4.Text = "Proxy check timeout (ms)"
        Me.tpgScraperChecker.Controls.Add(Me.lblScraperChecker4)
        Me.txtProxyCheckTimeout.Location = New System.Drawing.Point(320, 100)
        Me.txtProxyCheckTimeout.Size = New System.Drawing.Size(120, 28)
        Me.tpgScraperChecker.Controls.Add(Me.txtProxyCheckTimeout)
        Me.txtNumberOfRetriesOnFailure = New System.Windows.Forms.TextBox()
        Me.txtNumberOfRetriesOnFailure.Name = "txtNumberOfRetriesOnFailure"
        Me.lblScraperChecker5 = New System.Windows.Forms.Label()
        Me.lblScraperChecker5.Location = New System.Drawing.Point(10, 133)
        Me.lblScraperChecker5.Size = New System.Drawing.Size(300, 26)
        Me.lblScraperChecker5.Text = "Retries on failure"
        Me.tpgScraperChecker.Controls.Add(Me.lblScraperChecker5)
        Me.txtNumberOfRetriesOnFailure.Location = New System.Drawing.Point(320, 130)
        Me.txtNumberOfRetriesOnFailure.Size = New System.Drawing.Size(120, 28)
        Me.tpgScraperChecker.Controls.Add(Me.txtNumberOfRetriesOnFailure)
        Me.txtReadWriteTimeout = New System.Windows.Forms.TextBox()
        Me.txtReadWriteTimeout.Name = "txtReadWriteTimeout"
        Me.lblScraperChecker6 = New System.Windows.Forms.Label()
        Me.lblScraperChecker6.Location = New System.Drawing.Point(10, 163)
        Me.lblScraperChecker6.Size = New System.Drawing.Size(300, 26)
        Me.lblScraperChecker6.Text = "Read/write timeout (ms)"
        Me.tpgScraperChecker.Controls.Add(Me.lblScraperChecker6)
        Me.txtReadWriteTimeout.Location = New System.Drawing.Point(320, 160)
        Me.txtReadWriteTimeout.Size = New System.Drawing.Size(120, 28)
        Me.tpgScraperChecker.Controls.Add(Me.txtReadWriteTimeout)
        Me.txtConnectTimeout = New System.Windows.Forms.TextBox()
        Me.txtConnectTimeout.Name = "txtConnectTimeout"
        Me.lblScraperChecker7 = New System.Windows.Forms.Label()
        Me.lblScraperChecker7.Location = New System.Drawing.Point(10, 193)
        Me.lblScraperChecker7.Size = New System.Drawing.Size(300, 26)
        Me.lblScraperChecker7.Text = "Connect timeout (ms)"
        Me.tpgScraperChecker.Controls.Add(Me.lblScraperChecker7)
        Me.txtConnectTimeout.Location = New System.Drawing.Point(320, 190)
        Me.txtConnectTimeout.Size = New System.Drawing.Size(120, 28)
        Me.tpgScraperChecker.Controls.Add(Me.txtConnectTimeout)
        Me.txtAutoUpdateInterval = New System.Windows.Forms.TextBox()
        Me.txtAutoUpdateInterval.Name = "txtAutoUpdateInterval"
        Me.lblScraperChecker8 = New System.Windows.Forms.Label()
        Me.lblScraperChecker8.Location = New System.Drawing.Point(10, 223)
        Me.lblScraperChecker8.Size = New System.Drawing.Size(300, 26)
        Me.lblScraperChecker8.Text = "Auto update interval"
        Me.tpgScraperChecker.Controls.Add(Me.lblScraperChecker8)
        Me.txtAutoUpdateInterval.Location = New System.Drawing.Point(320, 220)
        Me.txtAutoUpdateInterval.Size = New System.Drawing.Size(120, 28)
        Me.tpgScraperChecker.Controls.Add(Me.txtAutoUpdateInterval)
        Me.chbDownloadAllProxyListsUpdates = New System.Windows.Forms.CheckBox()
        Me.chbDownloadAllProxyListsUpdates.Name = "chbDownloadAllProxyListsUpdates"
        Me.chbDownloadAllProxyListsUpdates.Location = New System.Drawing.Point(10, 250)
        Me.chbDownloadAllProxyListsUpdates.Size = New System.Drawing.Size(700, 28)
        Me.chbDownloadAllProxyListsUpdates.Text = "Download all proxy list updates"
        Me.tpgScraperChecker.Controls.Add(Me.chbDownloadAllProxyListsUpdates)
        Me.chkValidateProxyServersUsingClientCheck = New System.Windows.Forms.CheckBox()
        Me.chkValidateProxyServersUsingClientCheck.Name = "chkValidateProxyServersUsingClientCheck"
        Me.chkValidateProxyServersUsingClientCheck.Location = New System.Drawing.Point(10, 280)
        Me.chkValidateProxyServersUsingClientCheck.Size = New System.Drawing.Size(700, 28)
        Me.chkValidateProxyServersUsingClientCheck.Text = "Validate proxy servers using client check"
        Me.tpgScraperChecker.Controls.Add(Me.chkValidateProxyServersUsingClientCheck)
        Me.chkCheckProxiesForAnonymityLevel = New System.Windows.Forms.CheckBox()
        Me.chkCheckProxiesForAnonymityLevel.Name = "chkCheckProxiesForAnonymityLevel"
        Me.chkCheckProxiesForAnonymityLevel.Location = New System.Drawing.Point(10, 310)
        Me.chkCheckProxiesForAnonymityLevel.Size = New System.Drawing.Size(700, 28)
        Me.chkCheckProxiesForAnonymityLevel.Text = "Check proxies for anonymity level"
        Me.tpgScraperChecker.Controls.Add(Me.chkCheckProxiesForAnonymityLevel)
        Me.chkCheckProxiesForSpeedRating = New System.Windows.Forms.CheckBox()
        Me.chkCheckProxiesForSpeedRating.Name = "chkCheckProxiesForSpeedRating"
        Me.chkCheckProxiesForSpeedRating.Location = New System.Drawing.Point(10, 340)
        Me.chkCheckProxiesForSpeedRating.Size = New System.Drawing.Size(700, 28)
        Me.chkCheckProxiesForSpeedRating.Text = "Check proxies for speed rating"
        Me.tpgScraperChecker.Controls.Add(Me.chkCheckProxiesForSpeedRating)
        Me.chkRemoveDuplicateIpAddressInResultsList = New System.Windows.Forms.CheckBox()
        Me.chkRemoveDuplicateIpAddressInResultsList.Name = "chkRemoveDuplicateIpAddressInResultsList"
        Me.chkRemoveDuplicateIpAddressInResultsList.Location = New System.Drawing.Point(10, 370)
        Me.chkRemoveDuplicateIpAddressInResultsList.Size = New System.Drawing.Size(700, 28)
        Me.chkRemoveDuplicateIpAddressInResultsList.Text = "Remove duplicate IP addresses in results"
        Me.tpgScraperChecker.Controls.Add(Me.chkRemoveDuplicateIpAddressInResultsList)
        '
        'frmOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(758, 499)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOkay)
        Me.Controls.Add(Me.tabMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        Me.tabMain.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdOkay As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents txtProxySourceUrls As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboWorkerMaxConcurrent As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboWorkerConnectionRetry As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboWorkerConnectionTimeout As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdJudgeRestoreDefault As System.Windows.Forms.Button
    Friend WithEvents cboJudgeMaxConcurrent As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboJudgeConnectionRetry As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboJudgeConnectionTimeout As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmdWorkerRestoreDefault As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents optProxyCount As System.Windows.Forms.RadioButton
    Friend WithEvents optScrapeAll As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtProxyCount As System.Windows.Forms.TextBox
    Friend WithEvents chkTargetProxyTransparent As System.Windows.Forms.CheckBox
    Friend WithEvents chkTargetProxyElite As System.Windows.Forms.CheckBox
    Friend WithEvents chkTargetProxyAnonymous As System.Windows.Forms.CheckBox
    Friend WithEvents cmdDefaultProxySourceUrls As System.Windows.Forms.Button
    Friend WithEvents lblExportFileLiteModeMsg As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents chkJudgeEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents lstProxyBypass As System.Windows.Forms.ListBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Public WithEvents txtServerProxySourceUrls As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cboProxyDisplayOrder As System.Windows.Forms.ComboBox
    Public WithEvents chkFindProxiesInChildPages As System.Windows.Forms.CheckBox
    Friend WithEvents tpgScraperChecker As System.Windows.Forms.TabPage
    Friend WithEvents lblScraperChecker1 As System.Windows.Forms.Label
    Public WithEvents cmbDownloadProxyListFrom As System.Windows.Forms.ComboBox
    Friend WithEvents lblScraperChecker2 As System.Windows.Forms.Label
    Public WithEvents txtNumberOfThreads As System.Windows.Forms.TextBox
    Friend WithEvents lblScraperChecker3 As System.Windows.Forms.Label
    Public WithEvents txtNumberOfThreadsToCheckProxyServers As System.Windows.Forms.TextBox
    Friend WithEvents lblScraperChecker4 As System.Windows.Forms.Label
    Public WithEvents txtProxyCheckTimeout As System.Windows.Forms.TextBox
    Friend WithEvents lblScraperChecker5 As System.Windows.Forms.Label
    Public WithEvents txtNumberOfRetriesOnFailure As System.Windows.Forms.TextBox
    Friend WithEvents lblScraperChecker6 As System.Windows.Forms.Label
    Public WithEvents txtReadWriteTimeout As System.Windows.Forms.TextBox
    Friend WithEvents lblScraperChecker7 As System.Windows.Forms.Label
    Public WithEvents txtConnectTimeout As System.Windows.Forms.TextBox
    Friend WithEvents lblScraperChecker8 As System.Windows.Forms.Label
    Public WithEvents txtAutoUpdateInterval As System.Windows.Forms.TextBox
    Public WithEvents chbDownloadAllProxyListsUpdates As System.Windows.Forms.CheckBox
    Public WithEvents chkValidateProxyServersUsingClientCheck As System.Windows.Forms.CheckBox
    Public WithEvents chkCheckProxiesForAnonymityLevel As System.Windows.Forms.CheckBox
    Public WithEvents chkCheckProxiesForSpeedRating As System.Windows.Forms.CheckBox
    Public WithEvents chkRemoveDuplicateIpAddressInResultsList As System.Windows.Forms.CheckBox
End Class
