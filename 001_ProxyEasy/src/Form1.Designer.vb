Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        SaveFileDialog2 = New System.Windows.Forms.SaveFileDialog()
        FormListenButt = New System.Windows.Forms.Button()
        FormMainButt = New System.Windows.Forms.Button()
        formListens = New System.Windows.Forms.DataGridView()
        PidFListenTabCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        SourceFListenTabCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        FilterListenTabCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        TypeListenTabCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        ActivateFListenTabCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        mainTab = New System.Windows.Forms.DataGridView()
        FormMainButtEdit = New System.Windows.Forms.Button()
        FormMainButtDuplicate = New System.Windows.Forms.Button()
        StripStatus = New System.Windows.Forms.StatusStrip()
        statProx = New System.Windows.Forms.ToolStripStatusLabel()
        statFw = New System.Windows.Forms.ToolStripStatusLabel()
        firewallRulesGrid = New System.Windows.Forms.DataGridView()
        nameTabCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        idListenTabCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        mainOptions = New System.Windows.Forms.TabControl()
        TabProxy = New System.Windows.Forms.TabPage()
        TabFirewall = New System.Windows.Forms.TabPage()
        Button2 = New System.Windows.Forms.Button()
        label6 = New System.Windows.Forms.Label()
        Button1 = New System.Windows.Forms.Button()
        TextBox1 = New System.Windows.Forms.TextBox()
        label5 = New System.Windows.Forms.Label()
        tabMainLists = New System.Windows.Forms.TabPage()
        ResetAllFw = New System.Windows.Forms.CheckBox()
        ClearRulesTab = New System.Windows.Forms.TabPage()
        ClearRulesTrigger = New System.Windows.Forms.CheckBox()
        groupBoxClr = New System.Windows.Forms.GroupBox()
        clrlabel = New System.Windows.Forms.Label()
        clrEden = New System.Windows.Forms.CheckBox()
        clrIe = New System.Windows.Forms.CheckBox()
        clrffox = New System.Windows.Forms.CheckBox()
        groupBox19 = New System.Windows.Forms.GroupBox()
        Label4 = New System.Windows.Forms.Label()
        Button3 = New System.Windows.Forms.CheckBox()
        checkBox19 = New System.Windows.Forms.CheckBox()
        CheckBox22 = New System.Windows.Forms.CheckBox()
        appsTabCtrl = New System.Windows.Forms.TabControl()
        tabContextMenu = New System.Windows.Forms.TabPage()
        TrayContextMenuEditRulesBut = New System.Windows.Forms.Button()
        TrayContextMenuEditRulesLab = New System.Windows.Forms.Label()
        TrayContextMenuShowHideBut = New System.Windows.Forms.Button()
        FormMonitorTrigger = New System.Windows.Forms.CheckBox()
        FormMonitorTriggerLab = New System.Windows.Forms.Button()
        FormMainClose = New System.Windows.Forms.Label()
        ContextMenuShow = New System.Windows.Forms.TextBox()
        TextBox2 = New System.Windows.Forms.Button()
        TabPage4 = New System.Windows.Forms.TabPage()
        FastMenuExclude = New System.Windows.Forms.Button()
        tabBasic = New System.Windows.Forms.TabPage()
        tabFormRules = New System.Windows.Forms.TabPage()
        tabLogs = New System.Windows.Forms.TabPage()
        FormMainButtExtra = New System.Windows.Forms.Button()
        OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        startTimeCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        SourceFwTabCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        directoryPath = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        typeMainCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(formListens, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(mainTab, System.ComponentModel.ISupportInitialize).BeginInit()
        StripStatus.SuspendLayout()
        CType(firewallRulesGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        mainOptions.SuspendLayout()
        TabProxy.SuspendLayout()
        TabFirewall.SuspendLayout()
        tabMainLists.SuspendLayout()
        ClearRulesTab.SuspendLayout()
        groupBoxClr.SuspendLayout()
        groupBox19.SuspendLayout()
        appsTabCtrl.SuspendLayout()
        tabContextMenu.SuspendLayout()
        TabPage4.SuspendLayout()
        Me.SuspendLayout()
        '
        'FormListenButt
        '
        FormListenButt.Enabled = False
        FormListenButt.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        FormListenButt.Location = New System.Drawing.Point(733, 54)
        FormListenButt.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        FormListenButt.Name = "FormListenButt"
        FormListenButt.Size = New System.Drawing.Size(97, 43)
        FormListenButt.TabIndex = 1
        FormListenButt.Text = "Listen"
        FormListenButt.UseVisualStyleBackColor = True
        '
        'FormMainButt
        '
        FormMainButt.Enabled = False
        FormMainButt.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        FormMainButt.Location = New System.Drawing.Point(733, 101)
        FormMainButt.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        FormMainButt.Name = "FormMainButt"
        FormMainButt.Size = New System.Drawing.Size(97, 43)
        FormMainButt.TabIndex = 2
        FormMainButt.Text = "Stop !"
        FormMainButt.UseVisualStyleBackColor = True
        '
        'formListens
        '
        formListens.AllowUserToAddRows = False
        formListens.AllowUserToDeleteRows = False
        formListens.AllowUserToResizeRows = False
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.Navy
        formListens.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        formListens.BackgroundColor = System.Drawing.Color.WhiteSmoke
        formListens.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        formListens.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Sunken
        formListens.ColumnHeadersHeight = 30
        formListens.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        formListens.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {PidFListenTabCol, SourceFListenTabCol, FilterListenTabCol, TypeListenTabCol, ActivateFListenTabCol})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        formListens.DefaultCellStyle = DataGridViewCellStyle2
        formListens.Location = New System.Drawing.Point(4, 4)
        formListens.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        formListens.MultiSelect = False
        formListens.Name = "formListens"
        formListens.ReadOnly = True
        formListens.RowHeadersVisible = False
        formListens.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        formListens.RowsDefaultCellStyle = DataGridViewCellStyle3
        formListens.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        formListens.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        formListens.RowTemplate.Height = 20
        formListens.RowTemplate.ReadOnly = True
        formListens.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        formListens.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        formListens.ShowCellErrors = False
        formListens.ShowEditingIcon = False
        formListens.ShowRowErrors = False
        formListens.Size = New System.Drawing.Size(710, 209)
        formListens.TabIndex = 6
        '
        'PidFListenTabCol
        '
        PidFListenTabCol.HeaderText = "Pid"
        PidFListenTabCol.Name = "PidFListenTabCol"
        PidFListenTabCol.ReadOnly = True
        PidFListenTabCol.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        PidFListenTabCol.Visible = False
        PidFListenTabCol.Width = 180
        '
        'SourceFListenTabCol
        '
        SourceFListenTabCol.HeaderText = "Source"
        SourceFListenTabCol.Name = "SourceFListenTabCol"
        SourceFListenTabCol.ReadOnly = True
        SourceFListenTabCol.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        SourceFListenTabCol.Width = 340
        '
        'FilterListenTabCol
        '
        FilterListenTabCol.HeaderText = "Filter"
        FilterListenTabCol.Name = "FilterListenTabCol"
        FilterListenTabCol.ReadOnly = True
        FilterListenTabCol.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TypeListenTabCol
        '
        TypeListenTabCol.HeaderText = "Type"
        TypeListenTabCol.Name = "TypeListenTabCol"
        TypeListenTabCol.ReadOnly = True
        TypeListenTabCol.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ActivateFListenTabCol
        '
        ActivateFListenTabCol.HeaderText = "Activate"
        ActivateFListenTabCol.Name = "ActivateFListenTabCol"
        ActivateFListenTabCol.ReadOnly = True
        ActivateFListenTabCol.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'mainTab
        '
        mainTab.AllowUserToAddRows = False
        mainTab.AllowUserToDeleteRows = False
        mainTab.AllowUserToResizeRows = False
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.Navy
        mainTab.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        mainTab.BackgroundColor = System.Drawing.Color.WhiteSmoke
        mainTab.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        mainTab.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Sunken
        mainTab.ColumnHeadersHeight = 30
        mainTab.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        mainTab.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {startTimeCol, SourceFwTabCol, directoryPath, Column3, Column4, Column1, typeMainCol, Column2, Column5})
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        mainTab.DefaultCellStyle = DataGridViewCellStyle5
        mainTab.Location = New System.Drawing.Point(5, 279)
        mainTab.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        mainTab.MultiSelect = False
        mainTab.Name = "mainTab"
        mainTab.ReadOnly = True
        mainTab.RowHeadersVisible = False
        mainTab.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        mainTab.RowsDefaultCellStyle = DataGridViewCellStyle6
        mainTab.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        mainTab.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        mainTab.RowTemplate.Height = 20
        mainTab.RowTemplate.ReadOnly = True
        mainTab.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        mainTab.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        mainTab.ShowCellErrors = False
        mainTab.ShowEditingIcon = False
        mainTab.ShowRowErrors = False
        mainTab.Size = New System.Drawing.Size(559, 205)
        mainTab.TabIndex = 7
        '
        'FormMainButtEdit
        '
        FormMainButtEdit.Enabled = False
        FormMainButtEdit.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        FormMainButtEdit.Location = New System.Drawing.Point(733, 7)
        FormMainButtEdit.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        FormMainButtEdit.Name = "FormMainButtEdit"
        FormMainButtEdit.Size = New System.Drawing.Size(97, 43)
        FormMainButtEdit.TabIndex = 0
        FormMainButtEdit.Text = "Edit"
        FormMainButtEdit.UseVisualStyleBackColor = True
        '
        'FormMainButtDuplicate
        '
        FormMainButtDuplicate.Enabled = False
        FormMainButtDuplicate.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        FormMainButtDuplicate.Location = New System.Drawing.Point(733, 174)
        FormMainButtDuplicate.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        FormMainButtDuplicate.Name = "FormMainButtDuplicate"
        FormMainButtDuplicate.Size = New System.Drawing.Size(97, 44)
        FormMainButtDuplicate.TabIndex = 5
        FormMainButtDuplicate.Text = "Duplicate"
        FormMainButtDuplicate.UseVisualStyleBackColor = True
        '
        'StripStatus
        '
        StripStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {statProx, statFw})
        StripStatus.Location = New System.Drawing.Point(0, 488)
        StripStatus.Name = "StripStatus"
        StripStatus.Size = New System.Drawing.Size(834, 22)
        StripStatus.SizingGrip = False
        StripStatus.Stretch = False
        StripStatus.TabIndex = 53
        StripStatus.Text = "statusStrip1"
        '
        'statProx
        '
        statProx.AutoSize = False
        statProx.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        statProx.Name = "statProx"
        statProx.Size = New System.Drawing.Size(100, 17)
        statProx.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'statFw
        '
        statFw.AutoSize = False
        statFw.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        statFw.Name = "statFw"
        statFw.Size = New System.Drawing.Size(150, 17)
        statFw.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'firewallRulesGrid
        '
        firewallRulesGrid.AllowUserToAddRows = False
        firewallRulesGrid.AllowUserToDeleteRows = False
        firewallRulesGrid.AllowUserToResizeRows = False
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.Navy
        firewallRulesGrid.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle7
        firewallRulesGrid.BackgroundColor = System.Drawing.Color.WhiteSmoke
        firewallRulesGrid.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        firewallRulesGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Sunken
        firewallRulesGrid.ColumnHeadersHeight = 30
        firewallRulesGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        firewallRulesGrid.ColumnHeadersVisible = False
        firewallRulesGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {nameTabCol, idListenTabCol})
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        firewallRulesGrid.DefaultCellStyle = DataGridViewCellStyle8
        firewallRulesGrid.Enabled = False
        firewallRulesGrid.Location = New System.Drawing.Point(570, 279)
        firewallRulesGrid.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        firewallRulesGrid.MultiSelect = False
        firewallRulesGrid.Name = "firewallRulesGrid"
        firewallRulesGrid.ReadOnly = True
        firewallRulesGrid.RowHeadersVisible = False
        firewallRulesGrid.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        firewallRulesGrid.RowsDefaultCellStyle = DataGridViewCellStyle9
        firewallRulesGrid.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        firewallRulesGrid.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        firewallRulesGrid.RowTemplate.Height = 30
        firewallRulesGrid.RowTemplate.ReadOnly = True
        firewallRulesGrid.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        firewallRulesGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        firewallRulesGrid.ShowCellErrors = False
        firewallRulesGrid.ShowEditingIcon = False
        firewallRulesGrid.ShowRowErrors = False
        firewallRulesGrid.Size = New System.Drawing.Size(261, 205)
        firewallRulesGrid.TabIndex = 54
        '
        'nameTabCol
        '
        nameTabCol.HeaderText = "Name"
        nameTabCol.Name = "nameTabCol"
        nameTabCol.ReadOnly = True
        nameTabCol.Width = 110
        '
        'idListenTabCol
        '
        idListenTabCol.HeaderText = "Id"
        idListenTabCol.Name = "idListenTabCol"
        idListenTabCol.ReadOnly = True
        idListenTabCol.Width = 170
        '
        'mainOptions
        '
        mainOptions.Controls.Add(TabProxy)
        mainOptions.Controls.Add(TabFirewall)
        mainOptions.Controls.Add(tabMainLists)
        mainOptions.Controls.Add(ClearRulesTab)
        mainOptions.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        mainOptions.ItemSize = New System.Drawing.Size(70, 40)
        mainOptions.Location = New System.Drawing.Point(4, 4)
        mainOptions.Name = "mainOptions"
        mainOptions.SelectedIndex = 0
        mainOptions.Size = New System.Drawing.Size(725, 268)
        mainOptions.TabIndex = 55
        '
        'TabProxy
        '
        TabProxy.Controls.Add(formListens)
        TabProxy.Location = New System.Drawing.Point(4, 44)
        TabProxy.Name = "TabProxy"
        TabProxy.Padding = New System.Windows.Forms.Padding(3)
        TabProxy.Size = New System.Drawing.Size(717, 220)
        TabProxy.TabIndex = 0
        TabProxy.Text = "Proxy"
        TabProxy.UseVisualStyleBackColor = True
        '
        'TabFirewall
        '
        TabFirewall.Controls.Add(Button2)
        TabFirewall.Controls.Add(label6)
        TabFirewall.Controls.Add(Button1)
        TabFirewall.Controls.Add(TextBox1)
        TabFirewall.Controls.Add(label5)
        TabFirewall.Location = New System.Drawing.Point(4, 44)
        TabFirewall.Name = "TabFirewall"
        TabFirewall.Padding = New System.Windows.Forms.Padding(3)
        TabFirewall.Size = New System.Drawing.Size(717, 220)
        TabFirewall.TabIndex = 1
        TabFirewall.Text = "Firewall"
        TabFirewall.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Button2.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Button2.Location = New System.Drawing.Point(638, 86)
        Button2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Button2.Name = "Button2"
        Button2.Size = New System.Drawing.Size(61, 28)
        Button2.TabIndex = 53
        Button2.Text = "browse"
        Button2.UseVisualStyleBackColor = True
        '
        'label6
        '
        label6.BackColor = System.Drawing.Color.White
        label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        label6.ForeColor = System.Drawing.Color.Black
        label6.Location = New System.Drawing.Point(56, 86)
        label6.Name = "label6"
        label6.Size = New System.Drawing.Size(521, 119)
        label6.TabIndex = 52
        label6.Text = resources.GetString("label6.Text")
        '
        'Button1
        '
        Button1.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Button1.Location = New System.Drawing.Point(638, 41)
        Button1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Button1.Name = "Button1"
        Button1.Size = New System.Drawing.Size(61, 28)
        Button1.TabIndex = 12
        Button1.Text = "browse"
        Button1.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        TextBox1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TextBox1.Location = New System.Drawing.Point(56, 25)
        TextBox1.Multiline = True
        TextBox1.Name = "TextBox1"
        TextBox1.Size = New System.Drawing.Size(563, 44)
        TextBox1.TabIndex = 11
        '
        'label5
        '
        label5.AutoSize = True
        label5.Location = New System.Drawing.Point(10, 26)
        label5.Name = "label5"
        label5.Size = New System.Drawing.Size(40, 18)
        label5.TabIndex = 1
        label5.Text = "Name"
        '
        'tabMainLists
        '
        tabMainLists.Controls.Add(ResetAllFw)
        tabMainLists.ForeColor = System.Drawing.SystemColors.ControlText
        tabMainLists.Location = New System.Drawing.Point(4, 44)
        tabMainLists.Name = "tabMainLists"
        tabMainLists.Size = New System.Drawing.Size(717, 220)
        tabMainLists.TabIndex = 2
        tabMainLists.Text = "Main Lists"
        tabMainLists.UseVisualStyleBackColor = True
        '
        'ResetAllFw
        '
        ResetAllFw.AutoSize = True
        ResetAllFw.Location = New System.Drawing.Point(61, 44)
        ResetAllFw.Name = "ResetAllFw"
        ResetAllFw.Size = New System.Drawing.Size(192, 22)
        ResetAllFw.TabIndex = 0
        ResetAllFw.Text = "Reset Firewall Lists"
        ResetAllFw.UseVisualStyleBackColor = True
        '
        'ClearRulesTab
        '
        ClearRulesTab.Controls.Add(ClearRulesTrigger)
        ClearRulesTab.Controls.Add(groupBoxClr)
        ClearRulesTab.Controls.Add(groupBox19)
        ClearRulesTab.Controls.Add(appsTabCtrl)
        ClearRulesTab.Location = New System.Drawing.Point(4, 44)
        ClearRulesTab.Name = "ClearRulesTab"
        ClearRulesTab.Padding = New System.Windows.Forms.Padding(3)
        ClearRulesTab.Size = New System.Drawing.Size(717, 220)
        ClearRulesTab.TabIndex = 3
        ClearRulesTab.Text = "Clean rules"
        ClearRulesTab.UseVisualStyleBackColor = True
        '
        'ClearRulesTrigger
        '
        ClearRulesTrigger.AutoSize = True
        ClearRulesTrigger.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ClearRulesTrigger.Location = New System.Drawing.Point(506, 82)
        ClearRulesTrigger.Name = "ClearRulesTrigger"
        ClearRulesTrigger.Size = New System.Drawing.Size(202, 20)
        ClearRulesTrigger.TabIndex = 15
        ClearRulesTrigger.Text = "Clear rules after Programm is closed"
        ClearRulesTrigger.UseVisualStyleBackColor = True
        '
        'groupBoxClr
        '
        groupBoxClr.Controls.Add(clrlabel)
        groupBoxClr.Controls.Add(clrEden)
        groupBoxClr.Controls.Add(clrIe)
        groupBoxClr.Controls.Add(clrffox)
        groupBoxClr.Location = New System.Drawing.Point(427, 7)
        groupBoxClr.Name = "groupBoxClr"
        groupBoxClr.Size = New System.Drawing.Size(281, 67)
        groupBoxClr.TabIndex = 9
        groupBoxClr.TabStop = False
        groupBoxClr.Text = "Delete lastest PsExec Firewall Rules on start for :"
        '
        'clrlabel
        '
        clrlabel.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        clrlabel.ForeColor = System.Drawing.Color.Green
        clrlabel.Location = New System.Drawing.Point(9, 31)
        clrlabel.Name = "clrlabel"
        clrlabel.Size = New System.Drawing.Size(249, 23)
        clrlabel.TabIndex = 15
        clrlabel.Text = "Firewall Rules Cleaned !"
        clrlabel.Visible = False
        '
        'clrEden
        '
        clrEden.AutoSize = True
        clrEden.Checked = True
        clrEden.CheckState = System.Windows.Forms.CheckState.Checked
        clrEden.Location = New System.Drawing.Point(209, 32)
        clrEden.Name = "clrEden"
        clrEden.Size = New System.Drawing.Size(58, 22)
        clrEden.TabIndex = 2
        clrEden.Text = "Eden"
        clrEden.UseVisualStyleBackColor = True
        '
        'clrIe
        '
        clrIe.AutoSize = True
        clrIe.Checked = True
        clrIe.CheckState = System.Windows.Forms.CheckState.Checked
        clrIe.Location = New System.Drawing.Point(108, 32)
        clrIe.Name = "clrIe"
        clrIe.Size = New System.Drawing.Size(83, 22)
        clrIe.TabIndex = 1
        clrIe.Text = "Explorer"
        clrIe.UseVisualStyleBackColor = True
        '
        'clrffox
        '
        clrffox.AutoSize = True
        clrffox.Location = New System.Drawing.Point(19, 32)
        clrffox.Name = "clrffox"
        clrffox.Size = New System.Drawing.Size(61, 22)
        clrffox.TabIndex = 0
        clrffox.Text = "Firefox"
        clrffox.UseVisualStyleBackColor = True
        '
        'groupBox19
        '
        groupBox19.Controls.Add(Label4)
        groupBox19.Controls.Add(Button3)
        groupBox19.Controls.Add(checkBox19)
        groupBox19.Controls.Add(CheckBox22)
        groupBox19.Location = New System.Drawing.Point(4, 7)
        groupBox19.Name = "groupBox19"
        groupBox19.Size = New System.Drawing.Size(417, 67)
        groupBox19.TabIndex = 8
        groupBox19.TabStop = False
        groupBox19.Text = "Delete lastest PsExec Firewall Proxy rules on start for :"
        '
        'Label4
        '
        Label4.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label4.ForeColor = System.Drawing.Color.Green
        Label4.Location = New System.Drawing.Point(16, 31)
        Label4.Name = "Label4"
        Label4.Size = New System.Drawing.Size(354, 23)
        Label4.TabIndex = 14
        Label4.Text = "Firewall Rules Cleaned !"
        Label4.Visible = False
        '
        'Button3
        '
        Button3.AutoSize = True
        Button3.Checked = True
        Button3.CheckState = System.Windows.Forms.CheckState.Checked
        Button3.Location = New System.Drawing.Point(312, 32)
        Button3.Name = "Button3"
        Button3.Size = New System.Drawing.Size(58, 22)
        Button3.TabIndex = 2
        Button3.Text = "Eden"
        Button3.UseVisualStyleBackColor = True
        '
        'checkBox19
        '
        checkBox19.AutoSize = True
        checkBox19.Checked = True
        checkBox19.CheckState = System.Windows.Forms.CheckState.Checked
        checkBox19.Location = New System.Drawing.Point(170, 32)
        checkBox19.Name = "checkBox19"
        checkBox19.Size = New System.Drawing.Size(108, 22)
        checkBox19.TabIndex = 1
        checkBox19.Text = "Explorer/Edge"
        checkBox19.UseVisualStyleBackColor = True
        '
        'CheckBox22
        '
        CheckBox22.AutoSize = True
        CheckBox22.Location = New System.Drawing.Point(15, 32)
        CheckBox22.Name = "CheckBox22"
        CheckBox22.Size = New System.Drawing.Size(110, 22)
        CheckBox22.TabIndex = 0
        CheckBox22.Text = "Freefox/Ie/Ns"
        CheckBox22.UseVisualStyleBackColor = True
        '
        'appsTabCtrl
        '
        appsTabCtrl.Controls.Add(tabContextMenu)
        appsTabCtrl.Controls.Add(TabPage4)
        appsTabCtrl.Controls.Add(tabBasic)
        appsTabCtrl.Controls.Add(tabFormRules)
        appsTabCtrl.Controls.Add(tabLogs)
        appsTabCtrl.Dock = System.Windows.Forms.DockStyle.Bottom
        appsTabCtrl.Location = New System.Drawing.Point(3, 80)
        appsTabCtrl.Name = "appsTabCtrl"
        appsTabCtrl.SelectedIndex = 0
        appsTabCtrl.Size = New System.Drawing.Size(711, 137)
        appsTabCtrl.TabIndex = 7
        '
        'tabContextMenu
        '
        tabContextMenu.Controls.Add(TrayContextMenuEditRulesBut)
        tabContextMenu.Controls.Add(TrayContextMenuEditRulesLab)
        tabContextMenu.Controls.Add(TrayContextMenuShowHideBut)
        tabContextMenu.Controls.Add(FormMonitorTrigger)
        tabContextMenu.Controls.Add(FormMonitorTriggerLab)
        tabContextMenu.Controls.Add(FormMainClose)
        tabContextMenu.Controls.Add(ContextMenuShow)
        tabContextMenu.Controls.Add(TextBox2)
        tabContextMenu.Location = New System.Drawing.Point(4, 27)
        tabContextMenu.Name = "tabContextMenu"
        tabContextMenu.Padding = New System.Windows.Forms.Padding(3)
        tabContextMenu.Size = New System.Drawing.Size(703, 106)
        tabContextMenu.TabIndex = 0
        tabContextMenu.Text = "MonoFirwall"
        tabContextMenu.UseVisualStyleBackColor = True
        '
        'TrayContextMenuEditRulesBut
        '
        TrayContextMenuEditRulesBut.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TrayContextMenuEditRulesBut.Location = New System.Drawing.Point(529, 67)
        TrayContextMenuEditRulesBut.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        TrayContextMenuEditRulesBut.Name = "TrayContextMenuEditRulesBut"
        TrayContextMenuEditRulesBut.Size = New System.Drawing.Size(168, 32)
        TrayContextMenuEditRulesBut.TabIndex = 14
        TrayContextMenuEditRulesBut.Text = "Edit Rules"
        TrayContextMenuEditRulesBut.UseVisualStyleBackColor = True
        '
        'TrayContextMenuEditRulesLab
        '
        TrayContextMenuEditRulesLab.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TrayContextMenuEditRulesLab.ForeColor = System.Drawing.Color.Green
        TrayContextMenuEditRulesLab.Location = New System.Drawing.Point(59, 66)
        TrayContextMenuEditRulesLab.Name = "TrayContextMenuEditRulesLab"
        TrayContextMenuEditRulesLab.Size = New System.Drawing.Size(462, 34)
        TrayContextMenuEditRulesLab.TabIndex = 13
        TrayContextMenuEditRulesLab.Text = "You can access to monofirewall by click on the passive icon for quick rule"
        TrayContextMenuEditRulesLab.Visible = False
        '
        'TrayContextMenuShowHideBut
        '
        TrayContextMenuShowHideBut.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TrayContextMenuShowHideBut.Location = New System.Drawing.Point(643, 12)
        TrayContextMenuShowHideBut.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        TrayContextMenuShowHideBut.Name = "TrayContextMenuShowHideBut"
        TrayContextMenuShowHideBut.Size = New System.Drawing.Size(54, 28)
        TrayContextMenuShowHideBut.TabIndex = 12
        TrayContextMenuShowHideBut.Text = "Official"
        TrayContextMenuShowHideBut.UseVisualStyleBackColor = True
        '
        'FormMonitorTrigger
        '
        FormMonitorTrigger.AutoSize = True
        FormMonitorTrigger.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        FormMonitorTrigger.Location = New System.Drawing.Point(16, 50)
        FormMonitorTrigger.Name = "FormMonitorTrigger"
        FormMonitorTrigger.Size = New System.Drawing.Size(146, 20)
        FormMonitorTrigger.TabIndex = 11
        FormMonitorTrigger.Text = "Show Default State"
        FormMonitorTrigger.UseVisualStyleBackColor = True
        FormMonitorTrigger.Visible = False
        '
        'FormMonitorTriggerLab
        '
        FormMonitorTriggerLab.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        FormMonitorTriggerLab.Location = New System.Drawing.Point(529, 12)
        FormMonitorTriggerLab.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        FormMonitorTriggerLab.Name = "FormMonitorTriggerLab"
        FormMonitorTriggerLab.Size = New System.Drawing.Size(49, 28)
        FormMonitorTriggerLab.TabIndex = 10
        FormMonitorTriggerLab.Text = "Classic"
        FormMonitorTriggerLab.UseVisualStyleBackColor = True
        '
        'FormMainClose
        '
        FormMainClose.AutoSize = True
        FormMainClose.Location = New System.Drawing.Point(13, 16)
        FormMainClose.Name = "FormMainClose"
        FormMainClose.Size = New System.Drawing.Size(40, 18)
        FormMainClose.TabIndex = 9
        FormMainClose.Text = "Name"
        '
        'ContextMenuShow
        '
        ContextMenuShow.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ContextMenuShow.Location = New System.Drawing.Point(59, 13)
        ContextMenuShow.Multiline = True
        ContextMenuShow.Name = "ContextMenuShow"
        ContextMenuShow.Size = New System.Drawing.Size(462, 44)
        ContextMenuShow.TabIndex = 8
        '
        'TextBox2
        '
        TextBox2.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TextBox2.Location = New System.Drawing.Point(584, 12)
        TextBox2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        TextBox2.Name = "TextBox2"
        TextBox2.Size = New System.Drawing.Size(53, 28)
        TextBox2.TabIndex = 7
        TextBox2.Text = "browse"
        TextBox2.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        TabPage4.Controls.Add(FastMenuExclude)
        TabPage4.Location = New System.Drawing.Point(4, 27)
        TabPage4.Name = "TabPage4"
        TabPage4.Padding = New System.Windows.Forms.Padding(3)
        TabPage4.Size = New System.Drawing.Size(703, 106)
        TabPage4.TabIndex = 4
        TabPage4.Text = "Fast Menu"
        TabPage4.UseVisualStyleBackColor = True
        '
        'FastMenuExclude
        '
        FastMenuExclude.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        FastMenuExclude.Location = New System.Drawing.Point(12, 26)
        FastMenuExclude.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        FastMenuExclude.Name = "FastMenuExclude"
        FastMenuExclude.Size = New System.Drawing.Size(168, 33)
        FastMenuExclude.TabIndex = 8
        FastMenuExclude.Text = "Prepare Firewall Rules"
        FastMenuExclude.UseVisualStyleBackColor = True
        '
        'tabBasic
        '
        tabBasic.Location = New System.Drawing.Point(4, 27)
        tabBasic.Name = "tabBasic"
        tabBasic.Padding = New System.Windows.Forms.Padding(3)
        tabBasic.Size = New System.Drawing.Size(703, 106)
        tabBasic.TabIndex = 1
        tabBasic.Text = "Tab Basic"
        tabBasic.UseVisualStyleBackColor = True
        '
        'tabFormRules
        '
        tabFormRules.Location = New System.Drawing.Point(4, 27)
        tabFormRules.Name = "tabFormRules"
        tabFormRules.Size = New System.Drawing.Size(703, 106)
        tabFormRules.TabIndex = 2
        tabFormRules.Text = "Form Rules"
        tabFormRules.UseVisualStyleBackColor = True
        '
        'tabLogs
        '
        tabLogs.Location = New System.Drawing.Point(4, 27)
        tabLogs.Name = "tabLogs"
        tabLogs.Size = New System.Drawing.Size(703, 106)
        tabLogs.TabIndex = 3
        tabLogs.Text = "Logs"
        tabLogs.UseVisualStyleBackColor = True
        '
        'FormMainButtExtra
        '
        FormMainButtExtra.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        FormMainButtExtra.Location = New System.Drawing.Point(733, 222)
        FormMainButtExtra.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        FormMainButtExtra.Name = "FormMainButtExtra"
        FormMainButtExtra.Size = New System.Drawing.Size(97, 50)
        FormMainButtExtra.TabIndex = 56
        FormMainButtExtra.Text = ""
        FormMainButtExtra.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        OpenFileDialog1.FileName = ""
        '
        'startTimeCol
        '
        startTimeCol.HeaderText = "Start time"
        startTimeCol.Name = "name"
        startTimeCol.ReadOnly = True
        startTimeCol.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'SourceFwTabCol
        '
        SourceFwTabCol.HeaderText = "Source"
        SourceFwTabCol.Name = "SourceFwTabCol"
        SourceFwTabCol.ReadOnly = True
        SourceFwTabCol.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        SourceFwTabCol.Width = 60
        '
        'directoryPath
        '
        directoryPath.HeaderText = "Delete Frequency"
        directoryPath.Name = "directoryPath"
        directoryPath.ReadOnly = True
        directoryPath.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        directoryPath.Visible = False
        '
        'Column3
        '
        Column3.HeaderText = "AD"
        Column3.Name = "Column3"
        Column3.ReadOnly = True
        Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Column3.Visible = False
        '
        'Column4
        '
        Column4.HeaderText = "Date Format"
        Column4.Name = "Column4"
        Column4.ReadOnly = True
        Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Column4.Visible = False
        '
        'Column1
        '
        Column1.HeaderText = "Health"
        Column1.Name = "Column1"
        Column1.ReadOnly = True
        Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Column1.Visible = False
        '
        'typeMainCol
        '
        typeMainCol.HeaderText = "Type"
        typeMainCol.Name = "typeMainCol"
        typeMainCol.ReadOnly = True
        typeMainCol.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        typeMainCol.Visible = False
        '
        'Column2
        '
        Column2.HeaderText = "Frequency"
        Column2.Name = "Column2"
        Column2.ReadOnly = True
        Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Column2.Visible = False
        Column2.Width = 90
        '
        'Column5
        '
        Column5.HeaderText = "Offset"
        Column5.Name = "Column5"
        Column5.ReadOnly = True
        Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Column5.Visible = False
        Column5.Width = 70
        '
        'Scraper and checker controls: the scraper, checker, load and export pages (tabMain), the buttons and the
        'info grid. Where the files name one control differently, the second name is set to it.
        '
        tabMain = New System.Windows.Forms.TabControl()
        tabMain.Name = "tabMain"
        tabMain.Location = New System.Drawing.Point(4, 40)
        tabMain.Size = New System.Drawing.Size(840, 610)
        Me.Controls.Add(tabMain)
        tpgScraper = New System.Windows.Forms.TabPage()
        tpgScraper.Name = "tpgScraper"
        tpgScraper.Text = "Scrape"
        tabMain.TabPages.Add(tpgScraper)
        tpgChecker = New System.Windows.Forms.TabPage()
        tpgChecker.Name = "tpgChecker"
        tpgChecker.Text = "Load and check"
        tabMain.TabPages.Add(tpgChecker)
        tabPageResults = New System.Windows.Forms.TabPage()
        tabPageResults.Name = "tabPageResults"
        tabPageResults.Text = "Results"
        tabMain.TabPages.Add(tabPageResults)
        tpgExport = New System.Windows.Forms.TabPage()
        tpgExport.Name = "tpgExport"
        tpgExport.Text = "Export"
        tabMain.TabPages.Add(tpgExport)
        tpgFirewall = New System.Windows.Forms.TabPage()
        tpgFirewall.Name = "tpgFirewall"
        tpgFirewall.Text = "Firewall"
        tabMain.TabPages.Add(tpgFirewall)
        tcProxyManagerTab = New System.Windows.Forms.TabPage()
        tcProxyManagerTab.Name = "tcProxyManagerTab"
        tcProxyManagerTab.Text = "Proxy manager"
        tabMain.TabPages.Add(tcProxyManagerTab)
        tcProxyOpenerTab = New System.Windows.Forms.TabPage()
        tcProxyOpenerTab.Name = "tcProxyOpenerTab"
        tcProxyOpenerTab.Text = "Proxy opener"
        tabMain.TabPages.Add(tcProxyOpenerTab)
        cmdStart = New System.Windows.Forms.Button()
        cmdStart.Name = "cmdStart"
        cmdStart.Location = New System.Drawing.Point(4, 6)
        cmdStart.Size = New System.Drawing.Size(88, 28)
        cmdStart.Text = "START"
        Me.Controls.Add(cmdStart)
        cmdReset = New System.Windows.Forms.Button()
        cmdReset.Name = "cmdReset"
        cmdReset.Location = New System.Drawing.Point(96, 6)
        cmdReset.Size = New System.Drawing.Size(88, 28)
        cmdReset.Text = "Reset"
        Me.Controls.Add(cmdReset)
        cmdOptions = New System.Windows.Forms.Button()
        cmdOptions.Name = "cmdOptions"
        cmdOptions.Location = New System.Drawing.Point(188, 6)
        cmdOptions.Size = New System.Drawing.Size(88, 28)
        cmdOptions.Text = "Options"
        Me.Controls.Add(cmdOptions)
        cmdLicense = New System.Windows.Forms.Button()
        cmdLicense.Name = "cmdLicense"
        cmdLicense.Location = New System.Drawing.Point(280, 6)
        cmdLicense.Size = New System.Drawing.Size(88, 28)
        cmdLicense.Text = "License"
        Me.Controls.Add(cmdLicense)
        cmdHelp = New System.Windows.Forms.Button()
        cmdHelp.Name = "cmdHelp"
        cmdHelp.Location = New System.Drawing.Point(372, 6)
        cmdHelp.Size = New System.Drawing.Size(88, 28)
        cmdHelp.Text = "Help"
        Me.Controls.Add(cmdHelp)
        btbVnCoder = New System.Windows.Forms.Button()
        btbVnCoder.Name = "btbVnCoder"
        btbVnCoder.Location = New System.Drawing.Point(464, 6)
        btbVnCoder.Size = New System.Drawing.Size(88, 28)
        btbVnCoder.Text = "VnCoder"
        Me.Controls.Add(btbVnCoder)
        btnStop_ScrapeOnly = New System.Windows.Forms.Button()
        btnStop_ScrapeOnly.Name = "btnStop_ScrapeOnly"
        btnStop_ScrapeOnly.Location = New System.Drawing.Point(556, 6)
        btnStop_ScrapeOnly.Size = New System.Drawing.Size(104, 28)
        btnStop_ScrapeOnly.Text = "Stop scrape"
        Me.Controls.Add(btnStop_ScrapeOnly)
        btnStop_CheckOnly = New System.Windows.Forms.Button()
        btnStop_CheckOnly.Name = "btnStop_CheckOnly"
        btnStop_CheckOnly.Location = New System.Drawing.Point(664, 6)
        btnStop_CheckOnly.Size = New System.Drawing.Size(104, 28)
        btnStop_CheckOnly.Text = "Stop check"
        Me.Controls.Add(btnStop_CheckOnly)
        btnSaveAll = New System.Windows.Forms.Button()
        btnSaveAll.Name = "btnSaveAll"
        btnSaveAll.Location = New System.Drawing.Point(772, 6)
        btnSaveAll.Size = New System.Drawing.Size(88, 28)
        btnSaveAll.Text = "Save all"
        Me.Controls.Add(btnSaveAll)
        btnRemove_Source = New System.Windows.Forms.Button()
        btnRemove_Source.Name = "btnRemove_Source"
        btnRemove_Source.Location = New System.Drawing.Point(864, 6)
        btnRemove_Source.Size = New System.Drawing.Size(104, 28)
        btnRemove_Source.Text = "Remove source"
        Me.Controls.Add(btnRemove_Source)
        btnSaveSourceList = New System.Windows.Forms.Button()
        btnSaveSourceList.Name = "btnSaveSourceList"
        btnSaveSourceList.Location = New System.Drawing.Point(972, 6)
        btnSaveSourceList.Size = New System.Drawing.Size(104, 28)
        btnSaveSourceList.Text = "Save sources"
        Me.Controls.Add(btnSaveSourceList)
        slbDownloadUrl = New System.Windows.Forms.Label()
        slbDownloadUrl.Name = "slbDownloadUrl"
        slbDownloadUrl.Location = New System.Drawing.Point(850, 412)
        slbDownloadUrl.Size = New System.Drawing.Size(244, 60)
        slbDownloadUrl.Text = ""
        Me.Controls.Add(slbDownloadUrl)
        dgvProxyPage = New System.Windows.Forms.DataGridView()
        dgvProxyPage.Name = "dgvProxyPage"
        dgvProxyPage.Location = New System.Drawing.Point(4, 4)
        dgvProxyPage.Size = New System.Drawing.Size(820, 200)
        dgvProxyPage.AllowUserToAddRows = False
        dgvProxyPage.RowHeadersVisible = False
        dgvProxyPage.ReadOnly = True
        dgvProxyPage.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        tpgScraper.Controls.Add(dgvProxyPage)
        colDomain = New System.Windows.Forms.DataGridViewTextBoxColumn()
        colDomain.Name = "colDomain"
        colDomain.HeaderText = "Domain"
        dgvProxyPage.Columns.Add(colDomain)
        colUrlProxySource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        colUrlProxySource.Name = "colUrlProxySource"
        colUrlProxySource.HeaderText = "Source"
        dgvProxyPage.Columns.Add(colUrlProxySource)
        colChildPageCount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        colChildPageCount.Name = "colChildPageCount"
        colChildPageCount.HeaderText = "Pages"
        dgvProxyPage.Columns.Add(colChildPageCount)
        colProxySourceStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        colProxySourceStatus.Name = "colProxySourceStatus"
        colProxySourceStatus.HeaderText = "Status"
        dgvProxyPage.Columns.Add(colProxySourceStatus)
        dgvProxyPage.Columns.Add("prl_c_proxyPort-c", "Proxies")
        colProxyCount = dgvProxyPage.Columns(4)
        dgv_proxyPort = New System.Windows.Forms.DataGridView()
        dgv_proxyPort.Name = "dgv_proxyPort"
        dgv_proxyPort.Location = New System.Drawing.Point(4, 210)
        dgv_proxyPort.Size = New System.Drawing.Size(600, 360)
        dgv_proxyPort.AllowUserToAddRows = False
        dgv_proxyPort.RowHeadersVisible = False
        dgv_proxyPort.ReadOnly = True
        dgv_proxyPort.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        tpgScraper.Controls.Add(dgv_proxyPort)
        dgv_proxyPort.Columns.Add("prt_c_ip_port", "ip:port")
        dgv_proxyPort.Columns.Add("prt_c_port", "Port")
        dgv_proxyPort.Columns.Add("prt_c_hostok", "Host OK")
        dgv_proxyPort.Columns.Add("prt_c_checkcount", "Checks")
        dgv_proxyPort.Columns.Add("prt_c_ip", "Level")
        dgv_proxyPort.Columns.Add("prt_c_myip", "My IP")
        dgv_proxyPort.Columns.Add("prt_c_checked", "Checked")
        dgv_proxyPort.Columns.Add("prt_c_reason", "Connection")
        dgv_proxyInfo = New System.Windows.Forms.DataGridView()
        dgv_proxyInfo.Name = "dgv_proxyInfo"
        dgv_proxyInfo.Location = New System.Drawing.Point(610, 210)
        dgv_proxyInfo.Size = New System.Drawing.Size(214, 360)
        dgv_proxyInfo.AllowUserToAddRows = False
        dgv_proxyInfo.RowHeadersVisible = False
        dgv_proxyInfo.ReadOnly = True
        dgv_proxyInfo.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        tpgScraper.Controls.Add(dgv_proxyInfo)
        dgv_proxyInfo.Columns.Add("prf_c_name", "Info")
        dgv_proxyInfo.Columns.Add("prf_c_value", "Value")
        dgv_proxyInfo.Rows.Add(String.Empty, "0")
        lblProxyListFormat = New System.Windows.Forms.Label()
        lblProxyListFormat.Name = "lblProxyListFormat"
        lblProxyListFormat.Location = New System.Drawing.Point(4, 8)
        lblProxyListFormat.Size = New System.Drawing.Size(300, 20)
        lblProxyListFormat.Text = "ip:port or ip:port:user:pass"
        tpgChecker.Controls.Add(lblProxyListFormat)
        txtCheckerFilePath = New System.Windows.Forms.TextBox()
        txtCheckerFilePath.Name = "txtCheckerFilePath"
        txtCheckerFilePath.Location = New System.Drawing.Point(4, 30)
        txtCheckerFilePath.Size = New System.Drawing.Size(500, 24)
        tpgChecker.Controls.Add(txtCheckerFilePath)
        cmdCheckerFilePath = New System.Windows.Forms.Button()
        cmdCheckerFilePath.Name = "cmdCheckerFilePath"
        cmdCheckerFilePath.Location = New System.Drawing.Point(510, 28)
        cmdCheckerFilePath.Size = New System.Drawing.Size(40, 28)
        cmdCheckerFilePath.Text = "..."
        tpgChecker.Controls.Add(cmdCheckerFilePath)
        cmdCheckerFileClear = New System.Windows.Forms.Button()
        cmdCheckerFileClear.Name = "cmdCheckerFileClear"
        cmdCheckerFileClear.Location = New System.Drawing.Point(556, 28)
        cmdCheckerFileClear.Size = New System.Drawing.Size(70, 28)
        cmdCheckerFileClear.Text = "Clear"
        tpgChecker.Controls.Add(cmdCheckerFileClear)
        cbHttpReadableBrowserCookie = New System.Windows.Forms.CheckBox()
        cbHttpReadableBrowserCookie.Name = "cbHttpReadableBrowserCookie"
        cbHttpReadableBrowserCookie.Location = New System.Drawing.Point(640, 30)
        cbHttpReadableBrowserCookie.Size = New System.Drawing.Size(180, 24)
        cbHttpReadableBrowserCookie.Text = "Readable browser cookie"
        tpgChecker.Controls.Add(cbHttpReadableBrowserCookie)
        cboLoadOption = New System.Windows.Forms.ComboBox()
        cboLoadOption.Name = "cboLoadOption"
        cboLoadOption.Location = New System.Drawing.Point(4, 62)
        cboLoadOption.Size = New System.Drawing.Size(200, 24)
        cboLoadOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboLoadOption.Items.AddRange(New Object() {"Both", "File only", "List only", "List first", "Shuffle"})
        cboLoadOption.SelectedIndex = 0
        tpgChecker.Controls.Add(cboLoadOption)
        txtProxyInput = New System.Windows.Forms.TextBox()
        txtProxyInput.Name = "txtProxyInput"
        txtProxyInput.Location = New System.Drawing.Point(4, 92)
        txtProxyInput.Size = New System.Drawing.Size(200, 270)
        txtProxyInput.Multiline = True
        txtProxyInput.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        tpgChecker.Controls.Add(txtProxyInput)
        dgvProxyList = New System.Windows.Forms.DataGridView()
        dgvProxyList.Name = "dgvProxyList"
        dgvProxyList.Location = New System.Drawing.Point(210, 62)
        dgvProxyList.Size = New System.Drawing.Size(614, 300)
        dgvProxyList.AllowUserToAddRows = False
        dgvProxyList.RowHeadersVisible = False
        dgvProxyList.ReadOnly = True
        dgvProxyList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        tpgChecker.Controls.Add(dgvProxyList)
        colIpAddress = New System.Windows.Forms.DataGridViewTextBoxColumn()
        colIpAddress.Name = "colIpAddress"
        colIpAddress.HeaderText = "IP address"
        dgvProxyList.Columns.Add(colIpAddress)
        colPort = New System.Windows.Forms.DataGridViewTextBoxColumn()
        colPort.Name = "colPort"
        colPort.HeaderText = "Port"
        dgvProxyList.Columns.Add(colPort)
        colUsername = New System.Windows.Forms.DataGridViewTextBoxColumn()
        colUsername.Name = "colUsername"
        colUsername.HeaderText = "User"
        dgvProxyList.Columns.Add(colUsername)
        colPassword = New System.Windows.Forms.DataGridViewTextBoxColumn()
        colPassword.Name = "colPassword"
        colPassword.HeaderText = "Password"
        dgvProxyList.Columns.Add(colPassword)
        colAnonymity = New System.Windows.Forms.DataGridViewTextBoxColumn()
        colAnonymity.Name = "colAnonymity"
        colAnonymity.HeaderText = "Anonymity"
        dgvProxyList.Columns.Add(colAnonymity)
        colCountry = New System.Windows.Forms.DataGridViewTextBoxColumn()
        colCountry.Name = "colCountry"
        colCountry.HeaderText = "Country"
        dgvProxyList.Columns.Add(colCountry)
        colStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        colStatus.Name = "colStatus"
        colStatus.HeaderText = "Status"
        dgvProxyList.Columns.Add(colStatus)
        colCheckTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        colCheckTime.Name = "colCheckTime"
        colCheckTime.HeaderText = "Time (ms)"
        dgvProxyList.Columns.Add(colCheckTime)
        colSpeed = New System.Windows.Forms.DataGridViewTextBoxColumn()
        colSpeed.Name = "colSpeed"
        colSpeed.HeaderText = "Speed"
        dgvProxyList.Columns.Add(colSpeed)
        tsProxyListData = New System.Windows.Forms.DataGridView()
        tsProxyListData.Name = "tsProxyListData"
        tsProxyListData.Location = New System.Drawing.Point(4, 368)
        tsProxyListData.Size = New System.Drawing.Size(820, 200)
        tsProxyListData.AllowUserToAddRows = False
        tsProxyListData.RowHeadersVisible = False
        tsProxyListData.ReadOnly = True
        tsProxyListData.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        tpgChecker.Controls.Add(tsProxyListData)
        tsProxyListData.Columns.Add("tpl_c_country", "Country")
        tsProxyListData.Columns.Add("tpl_c_proxy", "Proxy")
        tsProxyListData.Columns.Add("tpl_c_time", "Time")
        tsProxyListData.Columns.Add("tpl_c_status", "Status")
        tsProxyListData.Columns.Add("tpl_c_speed", "Speed")
        tcValdension = New System.Windows.Forms.TabControl()
        tcValdension.Name = "tcValdension"
        tcValdension.Location = New System.Drawing.Point(4, 4)
        tcValdension.Size = New System.Drawing.Size(820, 560)
        tabPageResults.Controls.Add(tcValdension)
        tpEM = New System.Windows.Forms.TabPage()
        tpEM.Name = "tpEM"
        tpEM.Text = "tpEM"
        tcValdension.TabPages.Add(tpEM)
        tpGM = New System.Windows.Forms.TabPage()
        tpGM.Name = "tpGM"
        tpGM.Text = "tpGM"
        tcValdension.TabPages.Add(tpGM)
        tpSRC = New System.Windows.Forms.TabPage()
        tpSRC.Name = "tpSRC"
        tpSRC.Text = "tpSRC"
        tcValdension.TabPages.Add(tpSRC)
        tpMM = New System.Windows.Forms.TabPage()
        tpMM.Name = "tpMM"
        tpMM.Text = "tpMM"
        tcValdension.TabPages.Add(tpMM)
        gpExportProxyType = New System.Windows.Forms.GroupBox()
        gpExportProxyType.Name = "gpExportProxyType"
        gpExportProxyType.Location = New System.Drawing.Point(4, 4)
        gpExportProxyType.Size = New System.Drawing.Size(260, 110)
        gpExportProxyType.Text = "Proxy type"
        tpgExport.Controls.Add(gpExportProxyType)
        chkExportTransparent = New System.Windows.Forms.CheckBox()
        chkExportTransparent.Name = "chkExportTransparent"
        chkExportTransparent.Location = New System.Drawing.Point(10, 22)
        chkExportTransparent.Size = New System.Drawing.Size(200, 24)
        chkExportTransparent.Text = "Transparent"
        gpExportProxyType.Controls.Add(chkExportTransparent)
        chkExportAnonymous = New System.Windows.Forms.CheckBox()
        chkExportAnonymous.Name = "chkExportAnonymous"
        chkExportAnonymous.Location = New System.Drawing.Point(10, 48)
        chkExportAnonymous.Size = New System.Drawing.Size(200, 24)
        chkExportAnonymous.Text = "Anonymous"
        gpExportProxyType.Controls.Add(chkExportAnonymous)
        chkExportElite = New System.Windows.Forms.CheckBox()
        chkExportElite.Name = "chkExportElite"
        chkExportElite.Location = New System.Drawing.Point(10, 74)
        chkExportElite.Size = New System.Drawing.Size(200, 24)
        chkExportElite.Text = "Elite"
        gpExportProxyType.Controls.Add(chkExportElite)
        gpExportProxySpeed = New System.Windows.Forms.GroupBox()
        gpExportProxySpeed.Name = "gpExportProxySpeed"
        gpExportProxySpeed.Location = New System.Drawing.Point(270, 4)
        gpExportProxySpeed.Size = New System.Drawing.Size(260, 110)
        gpExportProxySpeed.Text = "Proxy speed"
        tpgExport.Controls.Add(gpExportProxySpeed)
        chkExportFast = New System.Windows.Forms.CheckBox()
        chkExportFast.Name = "chkExportFast"
        chkExportFast.Location = New System.Drawing.Point(10, 22)
        chkExportFast.Size = New System.Drawing.Size(200, 24)
        chkExportFast.Text = "Fast"
        gpExportProxySpeed.Controls.Add(chkExportFast)
        chkExportMedium = New System.Windows.Forms.CheckBox()
        chkExportMedium.Name = "chkExportMedium"
        chkExportMedium.Location = New System.Drawing.Point(10, 48)
        chkExportMedium.Size = New System.Drawing.Size(200, 24)
        chkExportMedium.Text = "Medium"
        gpExportProxySpeed.Controls.Add(chkExportMedium)
        chkExportSlow = New System.Windows.Forms.CheckBox()
        chkExportSlow.Name = "chkExportSlow"
        chkExportSlow.Location = New System.Drawing.Point(10, 74)
        chkExportSlow.Size = New System.Drawing.Size(200, 24)
        chkExportSlow.Text = "Slow"
        gpExportProxySpeed.Controls.Add(chkExportSlow)
        tabExport = New System.Windows.Forms.TabControl()
        tabExport.Name = "tabExport"
        tabExport.Location = New System.Drawing.Point(4, 120)
        tabExport.Size = New System.Drawing.Size(820, 200)
        tpgExport.Controls.Add(tabExport)
        tpgExportFile = New System.Windows.Forms.TabPage()
        tpgExportFile.Name = "tpgExportFile"
        tpgExportFile.Text = "File"
        tabExport.TabPages.Add(tpgExportFile)
        tpgClipboard = New System.Windows.Forms.TabPage()
        tpgClipboard.Name = "tpgClipboard"
        tpgClipboard.Text = "Clipboard"
        tabExport.TabPages.Add(tpgClipboard)
        txtExportFilePath = New System.Windows.Forms.TextBox()
        txtExportFilePath.Name = "txtExportFilePath"
        txtExportFilePath.Location = New System.Drawing.Point(4, 10)
        txtExportFilePath.Size = New System.Drawing.Size(560, 24)
        tpgExportFile.Controls.Add(txtExportFilePath)
        cmdExportFilePath = New System.Windows.Forms.Button()
        cmdExportFilePath.Name = "cmdExportFilePath"
        cmdExportFilePath.Location = New System.Drawing.Point(570, 8)
        cmdExportFilePath.Size = New System.Drawing.Size(40, 28)
        cmdExportFilePath.Text = "..."
        tpgExportFile.Controls.Add(cmdExportFilePath)
        cmdExportFilePathSave = New System.Windows.Forms.Button()
        cmdExportFilePathSave.Name = "cmdExportFilePathSave"
        cmdExportFilePathSave.Location = New System.Drawing.Point(616, 8)
        cmdExportFilePathSave.Size = New System.Drawing.Size(70, 28)
        cmdExportFilePathSave.Text = "Save"
        tpgExportFile.Controls.Add(cmdExportFilePathSave)
        cmdExportFilePathView = New System.Windows.Forms.Button()
        cmdExportFilePathView.Name = "cmdExportFilePathView"
        cmdExportFilePathView.Location = New System.Drawing.Point(692, 8)
        cmdExportFilePathView.Size = New System.Drawing.Size(70, 28)
        cmdExportFilePathView.Text = "View"
        tpgExportFile.Controls.Add(cmdExportFilePathView)
        chkExportFileShuffle = New System.Windows.Forms.CheckBox()
        chkExportFileShuffle.Name = "chkExportFileShuffle"
        chkExportFileShuffle.Location = New System.Drawing.Point(4, 44)
        chkExportFileShuffle.Size = New System.Drawing.Size(200, 24)
        chkExportFileShuffle.Text = "Shuffle"
        tpgExportFile.Controls.Add(chkExportFileShuffle)
        lblExportFileLiteModeMsg = New System.Windows.Forms.Label()
        lblExportFileLiteModeMsg.Name = "lblExportFileLiteModeMsg"
        lblExportFileLiteModeMsg.Location = New System.Drawing.Point(4, 76)
        lblExportFileLiteModeMsg.Size = New System.Drawing.Size(560, 24)
        lblExportFileLiteModeMsg.Text = ""
        tpgExportFile.Controls.Add(lblExportFileLiteModeMsg)
        cmdUpdatePathToHost = New System.Windows.Forms.Button()
        cmdUpdatePathToHost.Name = "cmdUpdatePathToHost"
        cmdUpdatePathToHost.Location = New System.Drawing.Point(4, 106)
        cmdUpdatePathToHost.Size = New System.Drawing.Size(200, 28)
        cmdUpdatePathToHost.Text = "Hand the list on"
        tpgExportFile.Controls.Add(cmdUpdatePathToHost)
        cmdExportClipboardCopy = New System.Windows.Forms.Button()
        cmdExportClipboardCopy.Name = "cmdExportClipboardCopy"
        cmdExportClipboardCopy.Location = New System.Drawing.Point(4, 10)
        cmdExportClipboardCopy.Size = New System.Drawing.Size(200, 28)
        cmdExportClipboardCopy.Text = "Copy to clipboard"
        tpgClipboard.Controls.Add(cmdExportClipboardCopy)
        dgvSysParam = New System.Windows.Forms.DataGridView()
        dgvSysParam.Name = "dgvSysParam"
        dgvSysParam.Location = New System.Drawing.Point(850, 40)
        dgvSysParam.Size = New System.Drawing.Size(244, 300)
        dgvSysParam.AllowUserToAddRows = False
        dgvSysParam.RowHeadersVisible = False
        dgvSysParam.ReadOnly = True
        dgvSysParam.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.Controls.Add(dgvSysParam)
        colSysParamName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        colSysParamName.Name = "colSysParamName"
        colSysParamName.HeaderText = "Name"
        dgvSysParam.Columns.Add(colSysParamName)
        colSysParamValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        colSysParamValue.Name = "colSysParamValue"
        colSysParamValue.HeaderText = "Value"
        dgvSysParam.Columns.Add(colSysParamValue)
        lblAccountLimit = New System.Windows.Forms.Label()
        lblAccountLimit.Name = "lblAccountLimit"
        lblAccountLimit.Location = New System.Drawing.Point(850, 346)
        lblAccountLimit.Size = New System.Drawing.Size(244, 60)
        lblAccountLimit.Text = ""
        Me.Controls.Add(lblAccountLimit)
        cmsResults = New System.Windows.Forms.ContextMenuStrip()
        FastProxySwitchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        FastProxySwitchToolStripMenuItem.Name = "FastProxySwitchToolStripMenuItem"
        FastProxySwitchToolStripMenuItem.Text = "Fast proxy switch"
        cmsResults.Items.Add(FastProxySwitchToolStripMenuItem)
        tsCR = New System.Windows.Forms.ToolStripMenuItem()
        tsCR.Name = "tsCR"
        tsCR.Text = "Anonymity"
        cmsResults.Items.Add(tsCR)
        tsCC = New System.Windows.Forms.ToolStripMenuItem()
        tsCC.Name = "tsCC"
        tsCC.Text = "Transparent"
        cmsResults.Items.Add(tsCC)
        tsCS = New System.Windows.Forms.ToolStripMenuItem()
        tsCS.Name = "tsCS"
        tsCS.Text = "Dead proxy"
        cmsResults.Items.Add(tsCS)
        tsCP = New System.Windows.Forms.ToolStripMenuItem()
        tsCP.Name = "tsCP"
        tsCP.Text = "Time out"
        cmsResults.Items.Add(tsCP)
        tsCT = New System.Windows.Forms.ToolStripMenuItem()
        tsCT.Name = "tsCT"
        tsCT.Text = "Cut off"
        cmsResults.Items.Add(tsCT)
        tsMDCAT = New System.Windows.Forms.ToolStripMenuItem()
        tsMDCAT.Name = "tsMDCAT"
        tsMDCAT.Text = "Check all (rating needs an account)"
        cmsResults.Items.Add(tsMDCAT)
        tsMFPACI = New System.Windows.Forms.ToolStripMenuItem()
        tsMFPACI.Name = "tsMFPACI"
        tsMFPACI.Text = "Fast proxy (rating needs an account)"
        cmsResults.Items.Add(tsMFPACI)
        tsCX = New System.Windows.Forms.ToolStripMenuItem()
        tsCX.Name = "tsCX"
        tsCX.Text = "Change browser proxy"
        cmsResults.Items.Add(tsCX)
        dgvProxyList.ContextMenuStrip = cmsResults
        sfdMain = New System.Windows.Forms.SaveFileDialog()
        '
        'One control, several names
        '
        stsMain = StripStatus
        slbMain = statProx
        lblStatus = statProx
        tsMV = statProx
        slbMode = statFw
        lblMode = statFw
        tsCV = statFw
        tcMainTab = tabMain
        cmbSelectMode = tabMain
        tabControlResults = tabMain
        tabPageScrape = tpgScraper
        tabPageLoad = tpgChecker
        tabPageExport = tpgExport
        tp_OtherChecker = tpgScraper
        tp_MYIPChecker = tpgChecker
        btnStartStop = cmdStart
        btn_action = cmdStart
        btnClearResults = cmdReset
        btnAdd_Source = cmdOptions
        btnAdd_Load = cmdCheckerFilePath
        btnRemove_Load = cmdCheckerFileClear
        btnLoadFileBrowse = cmdUpdatePathToHost
        btnSaveLoadList = cmdExportFilePath
        dgv_proxyList = dgvProxyPage
        dgvSource = dgvProxyPage
        tcSItems = dgvProxyList
        gridMain = dgvProxyList
        dgvLoad = dgvProxyList
        lvPInfo = dgvSysParam
        txtInputFile = txtCheckerFilePath
        ofdMain = OpenFileDialog1
        dlgSingleFilePick = sfdMain
        txtLoadFilepath = txtExportFilePath
        chkLoadListTransparent = chkExportTransparent
        chkLoadListAnonymous = chkExportAnonymous
        chkLoadListElite = chkExportElite
        chkLoadListSpeedFast = chkExportFast
        chkLoadListSpeedMedium = chkExportMedium
        chkLoadListSpeedSlow = chkExportSlow
        chkOrderLoadList = chkExportFileShuffle
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1100, 680)
        tpgFirewall.Controls.Add(FormMainButtExtra)
        tpgFirewall.Controls.Add(FormListenButt)
        tpgFirewall.Controls.Add(FormMainButtEdit)
        tpgFirewall.Controls.Add(mainOptions)
        tpgFirewall.Controls.Add(firewallRulesGrid)
        Me.Controls.Add(StripStatus)
        tpgFirewall.Controls.Add(FormMainButtDuplicate)
        tpgFirewall.Controls.Add(mainTab)
        tpgFirewall.Controls.Add(FormMainButt)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "___ProxyEasy"
        CType(formListens, System.ComponentModel.ISupportInitialize).EndInit()
        CType(mainTab, System.ComponentModel.ISupportInitialize).EndInit()
        StripStatus.ResumeLayout(False)
        StripStatus.PerformLayout()
        CType(firewallRulesGrid, System.ComponentModel.ISupportInitialize).EndInit()
        mainOptions.ResumeLayout(False)
        TabProxy.ResumeLayout(False)
        TabFirewall.ResumeLayout(False)
        TabFirewall.PerformLayout()
        tabMainLists.ResumeLayout(False)
        tabMainLists.PerformLayout()
        ClearRulesTab.ResumeLayout(False)
        ClearRulesTab.PerformLayout()
        groupBoxClr.ResumeLayout(False)
        groupBoxClr.PerformLayout()
        groupBox19.ResumeLayout(False)
        groupBox19.PerformLayout()
        appsTabCtrl.ResumeLayout(False)
        tabContextMenu.ResumeLayout(False)
        tabContextMenu.PerformLayout()
        TabPage4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SaveFileDialog2 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents FormListenButt As System.Windows.Forms.Button
    Friend WithEvents FormMainButt As System.Windows.Forms.Button
    Friend WithEvents formListens As System.Windows.Forms.DataGridView
    Friend WithEvents PidFListenTabCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SourceFListenTabCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FilterListenTabCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TypeListenTabCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ActivateFListenTabCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents mainTab As System.Windows.Forms.DataGridView
    Friend WithEvents FormMainButtEdit As System.Windows.Forms.Button
    Friend WithEvents FormMainButtDuplicate As System.Windows.Forms.Button
    Friend WithEvents StripStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents statProx As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents statFw As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents firewallRulesGrid As System.Windows.Forms.DataGridView
    Friend WithEvents nameTabCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents idListenTabCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents mainOptions As System.Windows.Forms.TabControl
    Friend WithEvents TabProxy As System.Windows.Forms.TabPage
    Friend WithEvents TabFirewall As System.Windows.Forms.TabPage
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents label6 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents tabMainLists As System.Windows.Forms.TabPage
    Friend WithEvents ResetAllFw As System.Windows.Forms.CheckBox
    Friend WithEvents ClearRulesTab As System.Windows.Forms.TabPage
    Friend WithEvents ClearRulesTrigger As System.Windows.Forms.CheckBox
    Friend WithEvents groupBoxClr As System.Windows.Forms.GroupBox
    Friend WithEvents clrlabel As System.Windows.Forms.Label
    Friend WithEvents clrEden As System.Windows.Forms.CheckBox
    Friend WithEvents clrIe As System.Windows.Forms.CheckBox
    Friend WithEvents clrffox As System.Windows.Forms.CheckBox
    Friend WithEvents groupBox19 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.CheckBox
    Friend WithEvents checkBox19 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox22 As System.Windows.Forms.CheckBox
    Friend WithEvents appsTabCtrl As System.Windows.Forms.TabControl
    Friend WithEvents tabContextMenu As System.Windows.Forms.TabPage
    Friend WithEvents TrayContextMenuEditRulesBut As System.Windows.Forms.Button
    Friend WithEvents TrayContextMenuEditRulesLab As System.Windows.Forms.Label
    Friend WithEvents TrayContextMenuShowHideBut As System.Windows.Forms.Button
    Friend WithEvents FormMonitorTrigger As System.Windows.Forms.CheckBox
    Friend WithEvents FormMonitorTriggerLab As System.Windows.Forms.Button
    Friend WithEvents FormMainClose As System.Windows.Forms.Label
    Friend WithEvents ContextMenuShow As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.Button
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents FastMenuExclude As System.Windows.Forms.Button
    Friend WithEvents tabBasic As System.Windows.Forms.TabPage
    Friend WithEvents tabFormRules As System.Windows.Forms.TabPage
    Friend WithEvents tabLogs As System.Windows.Forms.TabPage
    Friend WithEvents FormMainButtExtra As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents startTimeCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SourceFwTabCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents directoryPath As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents typeMainCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tabPageResults As System.Windows.Forms.TabPage
    Friend WithEvents tpgFirewall As System.Windows.Forms.TabPage
    Friend WithEvents tcProxyManagerTab As System.Windows.Forms.TabPage
    Friend WithEvents tcProxyOpenerTab As System.Windows.Forms.TabPage
    Friend WithEvents btbVnCoder As System.Windows.Forms.Button
    Friend WithEvents btnStop_ScrapeOnly As System.Windows.Forms.Button
    Friend WithEvents btnStop_CheckOnly As System.Windows.Forms.Button
    Friend WithEvents btnSaveAll As System.Windows.Forms.Button
    Friend WithEvents btnRemove_Source As System.Windows.Forms.Button
    Friend WithEvents btnSaveSourceList As System.Windows.Forms.Button
    Friend WithEvents slbDownloadUrl As System.Windows.Forms.Label
    Friend WithEvents dgv_proxyPort As System.Windows.Forms.DataGridView
    Friend WithEvents dgv_proxyInfo As System.Windows.Forms.DataGridView
    Friend WithEvents cbHttpReadableBrowserCookie As System.Windows.Forms.CheckBox
    Friend WithEvents cboLoadOption As System.Windows.Forms.ComboBox
    Friend WithEvents txtProxyInput As System.Windows.Forms.TextBox
    Friend WithEvents tsProxyListData As System.Windows.Forms.DataGridView
    Friend WithEvents tcValdension As System.Windows.Forms.TabControl
    Friend WithEvents tpEM As System.Windows.Forms.TabPage
    Friend WithEvents tpGM As System.Windows.Forms.TabPage
    Friend WithEvents tpSRC As System.Windows.Forms.TabPage
    Friend WithEvents tpMM As System.Windows.Forms.TabPage
    Friend WithEvents lblAccountLimit As System.Windows.Forms.Label
    Friend WithEvents cmsResults As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents FastProxySwitchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsCR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsCC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsCS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsCP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsCT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsMDCAT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsMFPACI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsCX As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsMV As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblMode As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsCV As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tcMainTab As System.Windows.Forms.TabControl
    Friend WithEvents cmbSelectMode As System.Windows.Forms.TabControl
    Friend WithEvents tabControlResults As System.Windows.Forms.TabControl
    Friend WithEvents tabPageScrape As System.Windows.Forms.TabPage
    Friend WithEvents tabPageLoad As System.Windows.Forms.TabPage
    Friend WithEvents tabPageExport As System.Windows.Forms.TabPage
    Friend WithEvents tp_OtherChecker As System.Windows.Forms.TabPage
    Friend WithEvents tp_MYIPChecker As System.Windows.Forms.TabPage
    Friend WithEvents btnStartStop As System.Windows.Forms.Button
    Friend WithEvents btn_action As System.Windows.Forms.Button
    Friend WithEvents btnClearResults As System.Windows.Forms.Button
    Friend WithEvents btnAdd_Source As System.Windows.Forms.Button
    Friend WithEvents btnAdd_Load As System.Windows.Forms.Button
    Friend WithEvents btnRemove_Load As System.Windows.Forms.Button
    Friend WithEvents btnLoadFileBrowse As System.Windows.Forms.Button
    Friend WithEvents btnSaveLoadList As System.Windows.Forms.Button
    Friend WithEvents dgv_proxyList As System.Windows.Forms.DataGridView
    Friend WithEvents dgvSource As System.Windows.Forms.DataGridView
    Friend WithEvents tcSItems As System.Windows.Forms.DataGridView
    Friend WithEvents gridMain As System.Windows.Forms.DataGridView
    Friend WithEvents dgvLoad As System.Windows.Forms.DataGridView
    Friend WithEvents lvPInfo As System.Windows.Forms.DataGridView
    Friend WithEvents txtInputFile As System.Windows.Forms.TextBox
    Friend WithEvents dlgSingleFilePick As System.Windows.Forms.SaveFileDialog
    Friend WithEvents txtLoadFilepath As System.Windows.Forms.TextBox
    Friend WithEvents chkLoadListTransparent As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoadListAnonymous As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoadListElite As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoadListSpeedFast As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoadListSpeedMedium As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoadListSpeedSlow As System.Windows.Forms.CheckBox
    Friend WithEvents chkOrderLoadList As System.Windows.Forms.CheckBox

End Class
