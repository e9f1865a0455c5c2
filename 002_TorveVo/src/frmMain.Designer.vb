Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim d31 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim d32 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim d33 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim d34 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim d35, d36, d37, d38, d39, d40 As DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        d35 = New DataGridViewCellStyle()
        d36 = New DataGridViewCellStyle()
        d37 = New DataGridViewCellStyle()
        d38 = New DataGridViewCellStyle()
        d39 = New DataGridViewCellStyle()
        d40 = New DataGridViewCellStyle()
        Me.txtStatusMessage = New TextBox()
        Me.btnExit = New Button()
        Me.ss0 = New StatusStrip()
        Me.lblexec = New ToolStripStatusLabel()
        Me.lblLogin = New ToolStripStatusLabel()
        Me.lblDate = New ToolStripStatusLabel()
        Me.lblTime = New ToolStripStatusLabel()
        Me.btnCloseStats = New Button()
        Me.btnEditDetails = New Button()
        Me.dgvMain = New DataGridView()
        Me.dgvChildcId = New DataGridViewTextBoxColumn()
        Me.dgvChildName = New DataGridViewTextBoxColumn()
        Me.dgvChildStdClass = New DataGridViewTextBoxColumn()
        Me.dgvChildDoB = New DataGridViewTextBoxColumn()
        Me.dgvChildPrevClass = New DataGridViewTextBoxColumn()
        Me.dgvChildStudent = New DataGridViewTextBoxColumn()
        Me.dgvChildParent = New DataGridViewTextBoxColumn()
        Me.dgvEnrDate = New DataGridViewTextBoxColumn()
        Me.dgvChildEnrollmentDate = New DataGridViewTextBoxColumn()
        Me.dgvChildYears = New DataGridViewTextBoxColumn()
        Me.dgvChildMonths = New DataGridViewTextBoxColumn()
        Me.dgvChildDays = New DataGridViewTextBoxColumn()
        Me.dgvChildStatus = New DataGridViewTextBoxColumn()
        Me.btnDeleteStud = New Button()
        Me.txtDeleteChildID = New TextBox()
        Me.btnEditChild = New Button()
        Me.btnAddChild = New Button()
        Me.lblTitle = New Label()
        Me.btnEditParent = New Button()
        Me.btnAddParent = New Button()
        Me.btnCheckinout = New Button()
        Me.tabTabs = New TabControl()
        Me.tabStudents = New TabPage()
        Me.dgvStudent = New DataGridView()
        Me.dgvStudentName = New DataGridViewTextBoxColumn()
        Me.dgvStudentClass = New DataGridViewTextBoxColumn()
        Me.dgvStudentPP = New DataGridViewTextBoxColumn()
        Me.dgvStudentDoB = New DataGridViewTextBoxColumn()
        Me.dgvStudentEnrolDate = New DataGridViewTextBoxColumn()
        Me.dgvStudentID = New DataGridViewTextBoxColumn()
        Me.dgvParentID = New DataGridViewTextBoxColumn()
        Me.dgvParentName = New DataGridViewTextBoxColumn()
        Me.dgvParentContact = New DataGridViewTextBoxColumn()
        Me.dgvStudentGrade = New DataGridViewTextBoxColumn()
        Me.dgvCarID = New DataGridViewTextBoxColumn()
        Me.dgvCarRego = New DataGridViewTextBoxColumn()
        Me.dgvCarModel = New DataGridViewTextBoxColumn()
        Me.dgvCarColour = New DataGridViewTextBoxColumn()
        Me.dgvParentPostal = New DataGridViewTextBoxColumn()
        Me.dgvParentAddress = New DataGridViewTextBoxColumn()
        Me.dgvParentPhone = New DataGridViewTextBoxColumn()
        Me.dgvParentEmail = New DataGridViewTextBoxColumn()
        Me.dgvParentEnrolDate = New DataGridViewTextBoxColumn()
        Me.dgvParentCardNo = New DataGridViewTextBoxColumn()
        Me.dgvParentLastPaymentDate = New DataGridViewTextBoxColumn()
        Me.dgvParentPayRemainDate = New DataGridViewTextBoxColumn()
        Me.dgvParentCheckedIn = New DataGridViewTextBoxColumn()
        Me.dgvParentCarsHere = New DataGridViewTextBoxColumn()
        Me.dgvParentStatus = New DataGridViewTextBoxColumn()
        Me.dgvFatherFirst = New DataGridViewTextBoxColumn()
        Me.dgvFatherLast = New DataGridViewTextBoxColumn()
        Me.dgvMotherFirst = New DataGridViewTextBoxColumn()
        Me.dgvMotherLast = New DataGridViewTextBoxColumn()
        Me.dgvParentSalut = New DataGridViewTextBoxColumn()
        Me.dgvStudentCol31 = New DataGridViewTextBoxColumn()
        Me.dgvStudentCol32 = New DataGridViewTextBoxColumn()
        Me.dgvStudentCol33 = New DataGridViewTextBoxColumn()
        Me.dgvStudentCol34 = New DataGridViewTextBoxColumn()
        Me.dgvStudentCol35 = New DataGridViewTextBoxColumn()
        Me.tabStaff = New TabPage()
        Me.tabTiers = New TabPage()
        Me.lblTier = New Label()
        Me.btnTierSelection = New ComboBox()
        Me.lblTierTitle = New Label()
        Me.btnTierDelete = New Button()
        Me.btnTierEdit = New Button()
        Me.btnTierAdd = New Button()
        Me.btnTierViewStudents = New Button()
        Me.txtStaffEmail = New TextBox()
        Me.lblStaffEmail = New Label()
        Me.txtTierName = New Button()
        Me.lblTierName = New Button()
        Me.btnTierID = New Button()
        Me.btnTierNew = New Button()
        Me.txtTierID = New TextBox()
        Me.lblTierDetailsReq = New Label()
        Me.txtTierStat1 = New TextBox()
        Me.lblTierStat1 = New Label()
        Me.lblTierLegend = New Label()
        Me.pbTier = New PictureBox()
        Me.txtTierStat3 = New TextBox()
        Me.lblTierStat3 = New Label()
        Me.txtTierStat2 = New TextBox()
        Me.lblTierStat2 = New Label()
        Me.dgvStaff = New DataGridView()
        Me.dgvStaffID = New DataGridViewTextBoxColumn()
        Me.dgvStaffName = New DataGridViewTextBoxColumn()
        Me.dgvStaffSurname = New DataGridViewTextBoxColumn()
        Me.dgvStaffTier = New DataGridViewTextBoxColumn()
        Me.dgvStaffSignOfficer = New DataGridViewTextBoxColumn()
        Me.dgvStaffContact = New DataGridViewTextBoxColumn()
        Me.dgvStaffDaysLeft = New DataGridViewTextBoxColumn()
        Me.btnGenerateReport = New Button()
        Me.opfTierImage = New OpenFileDialog()
        Me.pbMain = New PictureBox()
        Me.tttStaff = New ToolTip(Me.components)
        Me.ss0.SuspendLayout()
        DirectCast(Me.dgvMain, ComponentModel.ISupportInitialize).BeginInit()
        Me.tabTabs.SuspendLayout()
        Me.tabStudents.SuspendLayout()
        DirectCast(Me.dgvStudent, ComponentModel.ISupportInitialize).BeginInit()
        Me.tabStaff.SuspendLayout()
        Me.tabTiers.SuspendLayout()
        DirectCast(Me.pbTier, ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me.dgvStaff, ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me.pbMain, ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtStatusMessage
        '
        Me.txtStatusMessage.BackColor = Color.White
        Me.txtStatusMessage.Dock = DockStyle.Fill
        Me.txtStatusMessage.Location = New Point(3, 3)
        Me.txtStatusMessage.Multiline = True
        Me.txtStatusMessage.Name = "txtStatusMessage"
        Me.txtStatusMessage.ReadOnly = True
        Me.txtStatusMessage.ScrollBars = ScrollBars.Both
        Me.txtStatusMessage.ShortcutsEnabled = False
        Me.txtStatusMessage.Size = New Size(895, 317)
        Me.txtStatusMessage.TabIndex = 3
        '
        'btnExit
        '
        Me.btnExit.Font = New Font("Segoe UI", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Location = New Point(917, 55)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New Size(92, 38)
        Me.btnExit.TabIndex = 4
        Me.btnExit.Text = "EXIT"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'ss0
        '
        Me.ss0.Items.AddRange(New ToolStripItem() {Me.lblexec, Me.lblLogin, Me.lblDate, Me.lblTime})
        Me.ss0.Location = New Point(0, 659)
        Me.ss0.Name = "ss0"
        Me.ss0.Size = New Size(1018, 22)
        Me.ss0.SizingGrip = False
        Me.ss0.Stretch = False
        Me.ss0.TabIndex = 52
        Me.ss0.Text = "StatusStrip1"
        '
        'lblexec
        '
        Me.lblexec.AutoSize = False
        Me.lblexec.BorderSides = ToolStripStatusLabelBorderSides.Right
        Me.lblexec.Name = "lblexec"
        Me.lblexec.Size = New Size(100, 17)
        Me.lblexec.TextAlign = ContentAlignment.MiddleLeft
        '
        'lblLogin
        '
        Me.lblLogin.AutoSize = False
        Me.lblLogin.BorderSides = ToolStripStatusLabelBorderSides.Right
        Me.lblLogin.Name = "lblLogin"
        Me.lblLogin.Size = New Size(100, 17)
        Me.lblLogin.TextAlign = ContentAlignment.MiddleLeft
        '
        'lblDate
        '
        Me.lblDate.AutoSize = False
        Me.lblDate.BorderSides = ToolStripStatusLabelBorderSides.Right
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New Size(150, 17)
        Me.lblDate.TextAlign = ContentAlignment.MiddleLeft
        '
        'lblTime
        '
        Me.lblTime.AutoSize = False
        Me.lblTime.BorderSides = ToolStripStatusLabelBorderSides.Right
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New Size(35, 17)
        Me.lblTime.TextAlign = ContentAlignment.MiddleLeft
        '
        'btnCloseStats
        '
        Me.btnCloseStats.Font = New Font("Segoe UI", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.btnCloseStats.Location = New Point(917, 153)
        Me.btnCloseStats.Name = "btnCloseStats"
        Me.btnCloseStats.Size = New Size(92, 47)
        Me.btnCloseStats.TabIndex = 53
        Me.btnCloseStats.Text = "GENERATE CHILD REPORT"
        Me.btnCloseStats.UseVisualStyleBackColor = True
        '
        'btnEditDetails
        '
        Me.btnEditDetails.Font = New Font("Segoe UI", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditDetails.Location = New Point(917, 99)
        Me.btnEditDetails.Name = "btnEditDetails"
        Me.btnEditDetails.Size = New Size(92, 48)
        Me.btnEditDetails.TabIndex = 54
        Me.btnEditDetails.Text = "EDIT DETAILS"
        Me.btnEditDetails.UseVisualStyleBackColor = True
        '
        'dgvMain
        '
        Me.dgvMain.AllowUserToAddRows = False
        Me.dgvMain.AllowUserToDeleteRows = False
        Me.dgvMain.AllowUserToResizeRows = False
        d31.SelectionBackColor = Color.Navy
        Me.dgvMain.AlternatingRowsDefaultCellStyle = d31
        Me.dgvMain.BackgroundColor = Color.WhiteSmoke
        Me.dgvMain.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        Me.dgvMain.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Sunken
        d32.Alignment = DataGridViewContentAlignment.MiddleLeft
        d32.BackColor = SystemColors.Control
        d32.Font = New Font("Segoe UI", 11.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        d32.ForeColor = SystemColors.WindowText
        d32.SelectionBackColor = SystemColors.Highlight
        d32.SelectionForeColor = SystemColors.HighlightText
        d32.WrapMode = DataGridViewTriState.True
        Me.dgvMain.ColumnHeadersDefaultCellStyle = d32
        Me.dgvMain.ColumnHeadersHeight = 60
        Me.dgvMain.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvMain.Columns.AddRange(New DataGridViewColumn() {Me.dgvChildcId, Me.dgvChildName, Me.dgvChildStdClass, Me.dgvChildDoB, Me.dgvChildPrevClass, Me.dgvChildStudent, Me.dgvChildParent, Me.dgvEnrDate, Me.dgvChildEnrollmentDate, Me.dgvChildYears, Me.dgvChildMonths, Me.dgvChildDays, Me.dgvChildStatus})
        d33.Alignment = DataGridViewContentAlignment.MiddleLeft
        d33.BackColor = SystemColors.Window
        d33.Font = New Font("Segoe UI", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        d33.ForeColor = SystemColors.ControlText
        d33.SelectionBackColor = SystemColors.Highlight
        d33.SelectionForeColor = SystemColors.HighlightText
        d33.WrapMode = DataGridViewTriState.True
        Me.dgvMain.DefaultCellStyle = d33
        Me.dgvMain.Location = New Point(7, 56)
        Me.dgvMain.Margin = New Padding(3, 4, 3, 4)
        Me.dgvMain.MultiSelect = False
        Me.dgvMain.Name = "dgvMain"
        Me.dgvMain.RowHeadersVisible = False
        Me.dgvMain.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        d34.WrapMode = DataGridViewTriState.True
        Me.dgvMain.RowsDefaultCellStyle = d34
        Me.dgvMain.RowTemplate.DefaultCellStyle.Font = New Font("Segoe UI", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.dgvMain.RowTemplate.DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Me.dgvMain.RowTemplate.Height = 40
        Me.dgvMain.RowTemplate.Resizable = DataGridViewTriState.[False]
        Me.dgvMain.SelectionMode = DataGridViewSelectionMode.CellSelect
        Me.dgvMain.ShowCellErrors = False
        Me.dgvMain.ShowEditingIcon = False
        Me.dgvMain.ShowRowErrors = False
        Me.dgvMain.Size = New Size(904, 210)
        Me.dgvMain.TabIndex = 57
        '
        'dgvChildcId
        '
        Me.dgvChildcId.HeaderText = "ID"
        Me.dgvChildcId.Name = "dgvChildcId"
        Me.dgvChildcId.ReadOnly = True
        Me.dgvChildcId.Resizable = DataGridViewTriState.[False]
        Me.dgvChildcId.SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgvChildcId.Width = 40
        '
        'dgvChildName
        '
        Me.dgvChildName.HeaderText = "Child Name"
        Me.dgvChildName.Name = "dgvChildName"
        Me.dgvChildName.ReadOnly = True
        Me.dgvChildName.Resizable = DataGridViewTriState.[True]
        Me.dgvChildName.SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgvChildName.Width = 150
        '
        'dgvChildStdClass
        '
        Me.dgvChildStdClass.HeaderText = "Class"
        Me.dgvChildStdClass.Name = "dgvChildStdClass"
        Me.dgvChildStdClass.ReadOnly = True
        Me.dgvChildStdClass.SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgvChildStdClass.Width = 200
        '
        'dgvChildDoB
        '
        Me.dgvChildDoB.HeaderText = "DoB"
        Me.dgvChildDoB.Name = "dgvChildDoB"
        Me.dgvChildDoB.ReadOnly = True
        Me.dgvChildDoB.SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgvChildDoB.Width = 60
        '
        'dgvChildPrevClass
        '
        Me.dgvChildPrevClass.HeaderText = "Prev Class"
        Me.dgvChildPrevClass.Name = "dgvChildPrevClass"
        Me.dgvChildPrevClass.ReadOnly = True
        Me.dgvChildPrevClass.SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgvChildPrevClass.Width = 60
        '
        'dgvChildStudent
        '
        Me.dgvChildStudent.HeaderText = "Democratic"
        Me.dgvChildStudent.Name = "dgvChildStudent"
        Me.dgvChildStudent.ReadOnly = True
        Me.dgvChildStudent.SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgvChildStudent.Width = 70
        '
        'dgvChildParent
        '
        Me.dgvChildParent.HeaderText = "Parent"
        Me.dgvChildParent.Name = "dgvChildParent"
        Me.dgvChildParent.ReadOnly = True
        Me.dgvChildParent.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvEnrDate
        '
        Me.dgvEnrDate.HeaderText = "Registered On"
        Me.dgvEnrDate.Name = "dgvEnrDate"
        Me.dgvEnrDate.ReadOnly = True
        Me.dgvEnrDate.SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgvEnrDate.Visible = False
        Me.dgvEnrDate.Width = 75
        '
        'dgvChildEnrollmentDate
        '
        Me.dgvChildEnrollmentDate.HeaderText = "Enrolment Date"
        Me.dgvChildEnrollmentDate.Name = "dgvChildEnrollmentDate"
        Me.dgvChildEnrollmentDate.ReadOnly = True
        Me.dgvChildEnrollmentDate.SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgvChildEnrollmentDate.Width = 80
        '
        'dgvChildYears
        '
        Me.dgvChildYears.HeaderText = "Registered For"
        Me.dgvChildYears.Name = "dgvChildYears"
        Me.dgvChildYears.ReadOnly = True
        Me.dgvChildYears.SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgvChildYears.Width = 75
        '
        'dgvChildMonths
        '
        Me.dgvChildMonths.HeaderText = "Enrolled Since"
        Me.dgvChildMonths.Name = "dgvChildMonths"
        Me.dgvChildMonths.ReadOnly = True
        Me.dgvChildMonths.SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgvChildMonths.Width = 75
        '
        'dgvChildDays
        '
        Me.dgvChildDays.HeaderText = "Days till Reg End"
        Me.dgvChildDays.Name = "dgvChildDays"
        Me.dgvChildDays.ReadOnly = True
        Me.dgvChildDays.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvChildStatus
        '
        Me.dgvChildStatus.HeaderText = "Status"
        Me.dgvChildStatus.Name = "dgvChildStatus"
        Me.dgvChildStatus.ReadOnly = True
        Me.dgvChildStatus.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'btnDeleteStud
        '
        Me.btnDeleteStud.Font = New Font("Segoe UI", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteStud.Location = New Point(917, 206)
        Me.btnDeleteStud.Name = "btnDeleteStud"
        Me.btnDeleteStud.Size = New Size(92, 38)
        Me.btnDeleteStud.TabIndex = 58
        Me.btnDeleteStud.Text = "DELETE"
        Me.btnDeleteStud.UseVisualStyleBackColor = True
        '
        'txtDeleteChildID
        '
        Me.txtDeleteChildID.Font = New Font("Segoe UI", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.txtDeleteChildID.Location = New Point(93, 272)
        Me.txtDeleteChildID.Name = "txtDeleteChildID"
        Me.txtDeleteChildID.ReadOnly = True
        Me.txtDeleteChildID.Size = New Size(818, 22)
        Me.txtDeleteChildID.TabIndex = 59
        '
        'btnEditChild
        '
        Me.btnEditChild.Font = New Font("Segoe UI", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditChild.ForeColor = Color.Black
        Me.btnEditChild.Image = CType(resources.GetObject("btnEditChild.Image"), Drawing.Image)
        Me.btnEditChild.ImageAlign = ContentAlignment.MiddleLeft
        Me.btnEditChild.Location = New Point(7, 7)
        Me.btnEditChild.Name = "btnEditChild"
        Me.btnEditChild.Size = New Size(168, 44)
        Me.btnEditChild.TabIndex = 60
        Me.btnEditChild.Text = "Add Child"
        Me.btnEditChild.TextImageRelation = TextImageRelation.ImageBeforeText
        Me.btnEditChild.UseVisualStyleBackColor = True
        '
        'btnAddChild
        '
        Me.btnAddChild.Font = New Font("Segoe UI", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddChild.Location = New Point(917, 337)
        Me.btnAddChild.Name = "btnAddChild"
        Me.btnAddChild.Size = New Size(82, 44)
        Me.btnAddChild.TabIndex = 63
        Me.btnAddChild.Text = "Add"
        Me.btnAddChild.UseVisualStyleBackColor = True
        Me.btnAddChild.Visible = False
        '
        'lblTitle
        '
        Me.lblTitle.Font = New Font("Segoe UI", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New Point(4, 274)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New Size(83, 20)
        Me.lblTitle.TabIndex = 64
        Me.lblTitle.Text = "Child to Edit:"
        Me.lblTitle.TextAlign = ContentAlignment.MiddleRight
        '
        'btnEditParent
        '
        Me.btnEditParent.Font = New Font("Segoe UI", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditParent.Location = New Point(917, 570)
        Me.btnEditParent.Name = "btnEditParent"
        Me.btnEditParent.Size = New Size(92, 38)
        Me.btnEditParent.TabIndex = 66
        Me.btnEditParent.Text = "Edit Parent"
        Me.btnEditParent.UseVisualStyleBackColor = True
        '
        'btnAddParent
        '
        Me.btnAddParent.Font = New Font("Segoe UI", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddParent.Location = New Point(917, 615)
        Me.btnAddParent.Name = "btnAddParent"
        Me.btnAddParent.Size = New Size(92, 38)
        Me.btnAddParent.TabIndex = 67
        Me.btnAddParent.Text = "Add Parent"
        Me.btnAddParent.UseVisualStyleBackColor = True
        '
        'btnCheckinout
        '
        Me.btnCheckinout.Font = New Font("Segoe UI", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.btnCheckinout.Location = New Point(917, 250)
        Me.btnCheckinout.Name = "btnCheckinout"
        Me.btnCheckinout.Size = New Size(92, 52)
        Me.btnCheckinout.TabIndex = 68
        Me.btnCheckinout.Text = "Check-in || Check-out"
        Me.btnCheckinout.UseVisualStyleBackColor = True
        '
        'tabTabs
        '
        Me.tabTabs.Alignment = TabAlignment.Bottom
        Me.tabTabs.Controls.Add(Me.tabStudents)
        Me.tabTabs.Controls.Add(Me.tabStaff)
        Me.tabTabs.Controls.Add(Me.tabTiers)
        Me.tabTabs.Font = New Font("Segoe UI", 9.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.tabTabs.Location = New Point(2, 302)
        Me.tabTabs.Multiline = True
        Me.tabTabs.Name = "tabTabs"
        Me.tabTabs.SelectedIndex = 0
        Me.tabTabs.Size = New Size(909, 351)
        Me.tabTabs.TabIndex = 71
        '
        'tabStudents
        '
        Me.tabStudents.Controls.Add(Me.dgvStudent)
        Me.tabStudents.Location = New Point(4, 4)
        Me.tabStudents.Name = "tabStudents"
        Me.tabStudents.Padding = New Padding(3)
        Me.tabStudents.Size = New Size(901, 323)
        Me.tabStudents.TabIndex = 1
        Me.tabStudents.Text = "STUDENTS"
        Me.tabStudents.UseVisualStyleBackColor = True
        '
        'dgvStudent
        '
        Me.dgvStudent.AllowUserToAddRows = False
        Me.dgvStudent.AllowUserToDeleteRows = False
        Me.dgvStudent.AllowUserToResizeRows = False
        d35.SelectionBackColor = Color.Navy
        Me.dgvStudent.AlternatingRowsDefaultCellStyle = d35
        Me.dgvStudent.BackgroundColor = Color.WhiteSmoke
        Me.dgvStudent.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        Me.dgvStudent.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Sunken
        Me.dgvStudent.ColumnHeadersHeight = 40
        Me.dgvStudent.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvStudent.Columns.AddRange(New DataGridViewColumn() {Me.dgvStudentName, Me.dgvStudentClass, Me.dgvStudentPP, Me.dgvStudentDoB, Me.dgvStudentEnrolDate, Me.dgvStudentID, Me.dgvParentID, Me.dgvParentName, Me.dgvParentContact, Me.dgvStudentGrade, Me.dgvCarID, Me.dgvCarRego, Me.dgvCarModel, Me.dgvCarColour, Me.dgvParentPostal, Me.dgvParentAddress, Me.dgvParentPhone, Me.dgvParentEmail, Me.dgvParentEnrolDate, Me.dgvParentCardNo, Me.dgvParentLastPaymentDate, Me.dgvParentPayRemainDate, Me.dgvParentCheckedIn, Me.dgvParentCarsHere, Me.dgvParentStatus, Me.dgvFatherFirst, Me.dgvFatherLast, Me.dgvMotherFirst, Me.dgvMotherLast, Me.dgvParentSalut, Me.dgvStudentCol31, Me.dgvStudentCol32, Me.dgvStudentCol33, Me.dgvStudentCol34, Me.dgvStudentCol35})
        d36.Alignment = DataGridViewContentAlignment.MiddleLeft
        d36.BackColor = SystemColors.Window
        d36.Font = New Font("Segoe UI", 9.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        d36.ForeColor = SystemColors.ControlText
        d36.SelectionBackColor = SystemColors.Highlight
        d36.SelectionForeColor = SystemColors.HighlightText
        d36.WrapMode = DataGridViewTriState.True
        Me.dgvStudent.DefaultCellStyle = d36
        Me.dgvStudent.Dock = DockStyle.Fill
        Me.dgvStudent.Location = New Point(3, 3)
        Me.dgvStudent.Margin = New Padding(3, 4, 3, 4)
        Me.dgvStudent.MultiSelect = False
        Me.dgvStudent.Name = "dgvStudent"
        Me.dgvStudent.ReadOnly = True
        Me.dgvStudent.RowHeadersVisible = False
        Me.dgvStudent.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        d37.WrapMode = DataGridViewTriState.True
        Me.dgvStudent.RowsDefaultCellStyle = d37
        Me.dgvStudent.RowTemplate.DefaultCellStyle.Font = New Font("Segoe UI", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.dgvStudent.RowTemplate.DefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        Me.dgvStudent.RowTemplate.Height = 20
        Me.dgvStudent.RowTemplate.ReadOnly = True
        Me.dgvStudent.RowTemplate.Resizable = DataGridViewTriState.[False]
        Me.dgvStudent.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.dgvStudent.ShowCellErrors = False
        Me.dgvStudent.ShowEditingIcon = False
        Me.dgvStudent.ShowRowErrors = False
        Me.dgvStudent.Size = New Size(895, 317)
        Me.dgvStudent.TabIndex = 70
        '
        'dgvStudentName
        '
        Me.dgvStudentName.HeaderText = "Child Name"
        Me.dgvStudentName.Name = "dgvStudentName"
        Me.dgvStudentName.ReadOnly = True
        Me.dgvStudentName.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvStudentClass
        '
        Me.dgvStudentClass.HeaderText = "Class"
        Me.dgvStudentClass.Name = "dgvStudentClass"
        Me.dgvStudentClass.ReadOnly = True
        Me.dgvStudentClass.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvStudentPP
        '
        Me.dgvStudentPP.HeaderText = "Prev. Class"
        Me.dgvStudentPP.Name = "dgvStudentPP"
        Me.dgvStudentPP.ReadOnly = True
        Me.dgvStudentPP.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvStudentDoB
        '
        Me.dgvStudentDoB.HeaderText = "DoB"
        Me.dgvStudentDoB.Name = "dgvStudentDoB"
        Me.dgvStudentDoB.ReadOnly = True
        Me.dgvStudentDoB.SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgvStudentDoB.Width = 60
        '
        'dgvStudentEnrolDate
        '
        Me.dgvStudentEnrolDate.HeaderText = "Enrolment"
        Me.dgvStudentEnrolDate.Name = "dgvStudentEnrolDate"
        Me.dgvStudentEnrolDate.ReadOnly = True
        Me.dgvStudentEnrolDate.SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgvStudentEnrolDate.Width = 70
        '
        'dgvStudentID
        '
        Me.dgvStudentID.HeaderText = "ID"
        Me.dgvStudentID.Name = "dgvStudentID"
        Me.dgvStudentID.ReadOnly = True
        Me.dgvStudentID.SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgvStudentID.Width = 50
        '
        'dgvParentID
        '
        Me.dgvParentID.HeaderText = "Pid"
        Me.dgvParentID.Name = "dgvParentID"
        Me.dgvParentID.ReadOnly = True
        Me.dgvParentID.SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgvParentID.Width = 70
        '
        'dgvParentName
        '
        Me.dgvParentName.HeaderText = "Parent Name"
        Me.dgvParentName.Name = "dgvParentName"
        Me.dgvParentName.ReadOnly = True
        Me.dgvParentName.SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgvParentName.Width = 60
        '
        'dgvParentContact
        '
        Me.dgvParentContact.HeaderText = "Preferred Contact"
        Me.dgvParentContact.Name = "dgvParentContact"
        Me.dgvParentContact.ReadOnly = True
        Me.dgvParentContact.SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgvParentContact.Width = 60
        '
        'dgvStudentGrade
        '
        Me.dgvStudentGrade.HeaderText = "Recomm. Level"
        Me.dgvStudentGrade.Name = "dgvStudentGrade"
        Me.dgvStudentGrade.ReadOnly = True
        Me.dgvStudentGrade.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvCarID
        '
        Me.dgvCarID.HeaderText = "Car ID"
        Me.dgvCarID.Name = "dgvCarID"
        Me.dgvCarID.ReadOnly = True
        Me.dgvCarID.SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgvCarID.Width = 130
        '
        'dgvCarRego
        '
        Me.dgvCarRego.HeaderText = "Registration Plate"
        Me.dgvCarRego.Name = "dgvCarRego"
        Me.dgvCarRego.ReadOnly = True
        Me.dgvCarRego.SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgvCarRego.Width = 130
        '
        'dgvCarModel
        '
        Me.dgvCarModel.HeaderText = "Car Make"
        Me.dgvCarModel.Name = "dgvCarModel"
        Me.dgvCarModel.ReadOnly = True
        Me.dgvCarModel.SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgvCarModel.Width = 120
        '
        'dgvCarColour
        '
        Me.dgvCarColour.HeaderText = "Car Colour"
        Me.dgvCarColour.Name = "dgvCarColour"
        Me.dgvCarColour.ReadOnly = True
        Me.dgvCarColour.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvParentPostal
        '
        Me.dgvParentPostal.HeaderText = "Postal"
        Me.dgvParentPostal.Name = "dgvParentPostal"
        Me.dgvParentPostal.ReadOnly = True
        Me.dgvParentPostal.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvParentAddress
        '
        Me.dgvParentAddress.HeaderText = "Address"
        Me.dgvParentAddress.Name = "dgvParentAddress"
        Me.dgvParentAddress.ReadOnly = True
        Me.dgvParentAddress.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvParentPhone
        '
        Me.dgvParentPhone.HeaderText = "Phone"
        Me.dgvParentPhone.Name = "dgvParentPhone"
        Me.dgvParentPhone.ReadOnly = True
        Me.dgvParentPhone.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvParentEmail
        '
        Me.dgvParentEmail.HeaderText = "E-Mail"
        Me.dgvParentEmail.Name = "dgvParentEmail"
        Me.dgvParentEmail.ReadOnly = True
        Me.dgvParentEmail.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvParentEnrolDate
        '
        Me.dgvParentEnrolDate.HeaderText = "Registered"
        Me.dgvParentEnrolDate.Name = "dgvParentEnrolDate"
        Me.dgvParentEnrolDate.ReadOnly = True
        Me.dgvParentEnrolDate.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvParentCardNo
        '
        Me.dgvParentCardNo.HeaderText = "Card No."
        Me.dgvParentCardNo.Name = "dgvParentCardNo"
        Me.dgvParentCardNo.ReadOnly = True
        Me.dgvParentCardNo.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvParentLastPaymentDate
        '
        Me.dgvParentLastPaymentDate.HeaderText = "L.P.D."
        Me.dgvParentLastPaymentDate.Name = "dgvParentLastPaymentDate"
        Me.dgvParentLastPaymentDate.ReadOnly = True
        Me.dgvParentLastPaymentDate.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvParentPayRemainDate
        '
        Me.dgvParentPayRemainDate.HeaderText = "P.R.D."
        Me.dgvParentPayRemainDate.Name = "dgvParentPayRemainDate"
        Me.dgvParentPayRemainDate.ReadOnly = True
        Me.dgvParentPayRemainDate.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvParentCheckedIn
        '
        Me.dgvParentCheckedIn.HeaderText = "Checked In?"
        Me.dgvParentCheckedIn.Name = "dgvParentCheckedIn"
        Me.dgvParentCheckedIn.ReadOnly = True
        Me.dgvParentCheckedIn.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvParentCarsHere
        '
        Me.dgvParentCarsHere.HeaderText = "CarAttend"
        Me.dgvParentCarsHere.Name = "dgvParentCarsHere"
        Me.dgvParentCarsHere.ReadOnly = True
        Me.dgvParentCarsHere.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvParentStatus
        '
        Me.dgvParentStatus.HeaderText = "P.Status"
        Me.dgvParentStatus.Name = "dgvParentStatus"
        Me.dgvParentStatus.ReadOnly = True
        '
        'dgvFatherFirst
        '
        Me.dgvFatherFirst.HeaderText = "Fathers First"
        Me.dgvFatherFirst.Name = "dgvFatherFirst"
        Me.dgvFatherFirst.ReadOnly = True
        Me.dgvFatherFirst.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvFatherLast
        '
        Me.dgvFatherLast.HeaderText = "Fathers's Last"
        Me.dgvFatherLast.Name = "dgvFatherLast"
        Me.dgvFatherLast.ReadOnly = True
        Me.dgvFatherLast.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvMotherFirst
        '
        Me.dgvMotherFirst.HeaderText = "Mothers'First"
        Me.dgvMotherFirst.Name = "dgvMotherFirst"
        Me.dgvMotherFirst.ReadOnly = True
        Me.dgvMotherFirst.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvMotherLast
        '
        Me.dgvMotherLast.HeaderText = "Mother's Last"
        Me.dgvMotherLast.Name = "dgvMotherLast"
        Me.dgvMotherLast.ReadOnly = True
        Me.dgvMotherLast.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvParentSalut
        '
        Me.dgvParentSalut.HeaderText = "Salut."
        Me.dgvParentSalut.Name = "dgvParentSalut"
        Me.dgvParentSalut.ReadOnly = True
        Me.dgvParentSalut.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvStudentCol31
        '
        Me.dgvStudentCol31.HeaderText = "Column31"
        Me.dgvStudentCol31.Name = "dgvStudentCol31"
        Me.dgvStudentCol31.ReadOnly = True
        '
        'dgvStudentCol32
        '
        Me.dgvStudentCol32.HeaderText = "Column32"
        Me.dgvStudentCol32.Name = "dgvStudentCol32"
        Me.dgvStudentCol32.ReadOnly = True
        Me.dgvStudentCol32.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvStudentCol33
        '
        Me.dgvStudentCol33.HeaderText = "Column33"
        Me.dgvStudentCol33.Name = "dgvStudentCol33"
        Me.dgvStudentCol33.ReadOnly = True
        Me.dgvStudentCol33.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvStudentCol34
        '
        Me.dgvStudentCol34.HeaderText = "Column34"
        Me.dgvStudentCol34.Name = "dgvStudentCol34"
        Me.dgvStudentCol34.ReadOnly = True
        Me.dgvStudentCol34.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvStudentCol35
        '
        Me.dgvStudentCol35.HeaderText = "Column35"
        Me.dgvStudentCol35.Name = "dgvStudentCol35"
        Me.dgvStudentCol35.ReadOnly = True
        Me.dgvStudentCol35.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'tabStaff
        '
        Me.tabStaff.Controls.Add(Me.txtStatusMessage)
        Me.tabStaff.Location = New Point(4, 4)
        Me.tabStaff.Name = "tabStaff"
        Me.tabStaff.Padding = New Padding(3)
        Me.tabStaff.Size = New Size(901, 323)
        Me.tabStaff.TabIndex = 0
        Me.tabStaff.Text = "STAFF"
        Me.tabStaff.UseVisualStyleBackColor = True
        '
        'tabTiers
        '
        Me.tabTiers.Controls.Add(Me.lblTier)
        Me.tabTiers.Controls.Add(Me.btnTierSelection)
        Me.tabTiers.Controls.Add(Me.lblTierTitle)
        Me.tabTiers.Controls.Add(Me.btnTierDelete)
        Me.tabTiers.Controls.Add(Me.btnTierEdit)
        Me.tabTiers.Controls.Add(Me.btnTierAdd)
        Me.tabTiers.Controls.Add(Me.btnTierViewStudents)
        Me.tabTiers.Controls.Add(Me.txtStaffEmail)
        Me.tabTiers.Controls.Add(Me.lblStaffEmail)
        Me.tabTiers.Controls.Add(Me.txtTierName)
        Me.tabTiers.Controls.Add(Me.lblTierName)
        Me.tabTiers.Controls.Add(Me.btnTierID)
        Me.tabTiers.Controls.Add(Me.btnTierNew)
        Me.tabTiers.Controls.Add(Me.txtTierID)
        Me.tabTiers.Controls.Add(Me.lblTierDetailsReq)
        Me.tabTiers.Controls.Add(Me.txtTierStat1)
        Me.tabTiers.Controls.Add(Me.lblTierStat1)
        Me.tabTiers.Controls.Add(Me.lblTierLegend)
        Me.tabTiers.Controls.Add(Me.pbTier)
        Me.tabTiers.Controls.Add(Me.txtTierStat3)
        Me.tabTiers.Controls.Add(Me.lblTierStat3)
        Me.tabTiers.Controls.Add(Me.txtTierStat2)
        Me.tabTiers.Controls.Add(Me.lblTierStat2)
        Me.tabTiers.Controls.Add(Me.dgvStaff)
        Me.tabTiers.Location = New Point(4, 4)
        Me.tabTiers.Name = "tabTiers"
        Me.tabTiers.Padding = New Padding(3)
        Me.tabTiers.Size = New Size(901, 323)
        Me.tabTiers.TabIndex = 2
        Me.tabTiers.Text = "CLASSES"
        Me.tabTiers.UseVisualStyleBackColor = True
        '
        'lblTier
        '
        Me.lblTier.Location = New Point(851, 212)
        Me.lblTier.Name = "lblTier"
        Me.lblTier.Size = New Size(24, 31)
        Me.lblTier.TabIndex = 122
        Me.lblTier.Text = "Tier to edit:"
        Me.lblTier.TextAlign = ContentAlignment.MiddleLeft
        '
        'btnTierSelection
        '
        Me.btnTierSelection.DropDownStyle = ComboBoxStyle.DropDownList
        Me.btnTierSelection.FormattingEnabled = True
        Me.btnTierSelection.Location = New Point(806, 217)
        Me.btnTierSelection.Name = "btnTierSelection"
        Me.btnTierSelection.Size = New Size(42, 23)
        Me.btnTierSelection.TabIndex = 120
        '
        'lblTierTitle
        '
        Me.lblTierTitle.Location = New Point(667, 204)
        Me.lblTierTitle.Name = "lblTierTitle"
        Me.lblTierTitle.Size = New Size(133, 48)
        Me.lblTierTitle.TabIndex = 121
        Me.lblTierTitle.Text = "ID's of all Tiers"
        Me.lblTierTitle.TextAlign = ContentAlignment.MiddleRight
        '
        'btnTierDelete
        '
        Me.btnTierDelete.Font = New Font("Segoe UI", 9.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.btnTierDelete.Location = New Point(763, 261)
        Me.btnTierDelete.Name = "btnTierDelete"
        Me.btnTierDelete.Size = New Size(113, 44)
        Me.btnTierDelete.TabIndex = 116
        Me.btnTierDelete.Text = "DELETE Selected Tier"
        Me.btnTierDelete.UseVisualStyleBackColor = True
        '
        'btnTierEdit
        '
        Me.btnTierEdit.Font = New Font("Segoe UI", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.btnTierEdit.Location = New Point(667, 120)
        Me.btnTierEdit.Name = "btnTierEdit"
        Me.btnTierEdit.Size = New Size(209, 36)
        Me.btnTierEdit.TabIndex = 114
        Me.btnTierEdit.Text = "EDIT Details of Selected Tier"
        Me.btnTierEdit.UseVisualStyleBackColor = True
        '
        'btnTierAdd
        '
        Me.btnTierAdd.Font = New Font("Segoe UI", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.btnTierAdd.Location = New Point(667, 77)
        Me.btnTierAdd.Name = "btnTierAdd"
        Me.btnTierAdd.Size = New Size(209, 36)
        Me.btnTierAdd.TabIndex = 113
        Me.btnTierAdd.Text = "Add New Tier"
        Me.btnTierAdd.UseVisualStyleBackColor = True
        '
        'btnTierViewStudents
        '
        Me.btnTierViewStudents.Font = New Font("Segoe UI", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.btnTierViewStudents.Location = New Point(667, 261)
        Me.btnTierViewStudents.Name = "btnTierViewStudents"
        Me.btnTierViewStudents.Size = New Size(92, 44)
        Me.btnTierViewStudents.TabIndex = 110
        Me.btnTierViewStudents.Text = "view Students"
        Me.btnTierViewStudents.UseVisualStyleBackColor = True
        '
        'txtStaffEmail
        '
        Me.txtStaffEmail.Location = New Point(501, 287)
        Me.txtStaffEmail.Name = "txtStaffEmail"
        Me.txtStaffEmail.ReadOnly = True
        Me.txtStaffEmail.Size = New Size(46, 21)
        Me.txtStaffEmail.TabIndex = 103
        '
        'lblStaffEmail
        '
        Me.lblStaffEmail.AutoSize = True
        Me.lblStaffEmail.Location = New Point(375, 290)
        Me.lblStaffEmail.Name = "lblStaffEmail"
        Me.lblStaffEmail.Size = New Size(122, 15)
        Me.lblStaffEmail.TabIndex = 102
        Me.lblStaffEmail.Text = "Email for Tier Supervisor:"
        '
        'txtTierName
        '
        Me.txtTierName.Enabled = False
        Me.txtTierName.Font = New Font("Segoe UI", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.txtTierName.Location = New Point(852, 120)
        Me.txtTierName.Name = "txtTierName"
        Me.txtTierName.Size = New Size(53, 36)
        Me.txtTierName.TabIndex = 101
        Me.txtTierName.Text = "Tier"
        Me.txtTierName.UseVisualStyleBackColor = True
        Me.txtTierName.Visible = False
        '
        'lblTierName
        '
        Me.lblTierName.Font = New Font("Segoe UI", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.lblTierName.Location = New Point(667, 163)
        Me.lblTierName.Name = "lblTierName"
        Me.lblTierName.Size = New Size(209, 36)
        Me.lblTierName.TabIndex = 100
        Me.lblTierName.Text = "or generate a report for any (or all) Tiers"
        Me.lblTierName.UseVisualStyleBackColor = True
        '
        'btnTierID
        '
        Me.btnTierID.Font = New Font("Segoe UI", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.btnTierID.Location = New Point(866, 163)
        Me.btnTierID.Name = "btnTierID"
        Me.btnTierID.Size = New Size(53, 36)
        Me.btnTierID.TabIndex = 99
        Me.btnTierID.Text = "168"
        Me.btnTierID.UseVisualStyleBackColor = True
        Me.btnTierID.Visible = False
        '
        'btnTierNew
        '
        Me.btnTierNew.Font = New Font("Segoe UI", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.btnTierNew.Location = New Point(667, 35)
        Me.btnTierNew.Name = "btnTierNew"
        Me.btnTierNew.Size = New Size(209, 36)
        Me.btnTierNew.TabIndex = 98
        Me.btnTierNew.Text = "ADD NEW TIER"
        Me.btnTierNew.UseVisualStyleBackColor = True
        '
        'txtTierID
        '
        Me.txtTierID.Font = New Font("Segoe UI", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.txtTierID.Location = New Point(95, 7)
        Me.txtTierID.Name = "txtTierID"
        Me.txtTierID.ReadOnly = True
        Me.txtTierID.Size = New Size(800, 22)
        Me.txtTierID.TabIndex = 96
        '
        'lblTierDetailsReq
        '
        Me.lblTierDetailsReq.Font = New Font("Segoe UI", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.lblTierDetailsReq.Location = New Point(-11, 8)
        Me.lblTierDetailsReq.Name = "lblTierDetailsReq"
        Me.lblTierDetailsReq.Size = New Size(106, 20)
        Me.lblTierDetailsReq.TabIndex = 97
        Me.lblTierDetailsReq.Text = "Tier details req."
        Me.lblTierDetailsReq.TextAlign = ContentAlignment.MiddleRight
        '
        'txtTierStat1
        '
        Me.txtTierStat1.Location = New Point(45, 287)
        Me.txtTierStat1.Name = "txtTierStat1"
        Me.txtTierStat1.ReadOnly = True
        Me.txtTierStat1.Size = New Size(46, 21)
        Me.txtTierStat1.TabIndex = 79
        '
        'lblTierStat1
        '
        Me.lblTierStat1.AutoSize = True
        Me.lblTierStat1.Location = New Point(5, 290)
        Me.lblTierStat1.Name = "lblTierStat1"
        Me.lblTierStat1.Size = New Size(37, 15)
        Me.lblTierStat1.TabIndex = 78
        Me.lblTierStat1.Text = "Stat 1:"
        '
        'lblTierLegend
        '
        Me.lblTierLegend.AutoSize = True
        Me.lblTierLegend.Location = New Point(581, 290)
        Me.lblTierLegend.Name = "lblTierLegend"
        Me.lblTierLegend.Size = New Size(80, 15)
        Me.lblTierLegend.TabIndex = 77
        Me.lblTierLegend.Text = "Highlighted"
        '
        'pbTier
        '
        Me.pbTier.BackColor = Color.Yellow
        Me.pbTier.BorderStyle = BorderStyle.FixedSingle
        Me.pbTier.Location = New Point(565, 293)
        Me.pbTier.Name = "pbTier"
        Me.pbTier.Size = New Size(12, 12)
        Me.pbTier.TabIndex = 76
        Me.pbTier.TabStop = False
        '
        'txtTierStat3
        '
        Me.txtTierStat3.Location = New Point(312, 287)
        Me.txtTierStat3.Name = "txtTierStat3"
        Me.txtTierStat3.ReadOnly = True
        Me.txtTierStat3.Size = New Size(46, 21)
        Me.txtTierStat3.TabIndex = 75
        '
        'lblTierStat3
        '
        Me.lblTierStat3.AutoSize = True
        Me.lblTierStat3.Location = New Point(220, 290)
        Me.lblTierStat3.Name = "lblTierStat3"
        Me.lblTierStat3.Size = New Size(89, 15)
        Me.lblTierStat3.TabIndex = 74
        Me.lblTierStat3.Text = "Stat 3:"
        '
        'txtTierStat2
        '
        Me.txtTierStat2.Location = New Point(162, 287)
        Me.txtTierStat2.Name = "txtTierStat2"
        Me.txtTierStat2.ReadOnly = True
        Me.txtTierStat2.Size = New Size(46, 21)
        Me.txtTierStat2.TabIndex = 73
        '
        'lblTierStat2
        '
        Me.lblTierStat2.AutoSize = True
        Me.lblTierStat2.Location = New Point(111, 290)
        Me.lblTierStat2.Name = "lblTierStat2"
        Me.lblTierStat2.Size = New Size(46, 15)
        Me.lblTierStat2.TabIndex = 72
        Me.lblTierStat2.Text = "Stat 2:"
        '
        'dgvStaff
        '
        Me.dgvStaff.AllowUserToAddRows = False
        Me.dgvStaff.AllowUserToDeleteRows = False
        Me.dgvStaff.AllowUserToResizeRows = False
        d38.SelectionBackColor = Color.Navy
        Me.dgvStaff.AlternatingRowsDefaultCellStyle = d38
        Me.dgvStaff.BackgroundColor = Color.WhiteSmoke
        Me.dgvStaff.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        Me.dgvStaff.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Sunken
        Me.dgvStaff.ColumnHeadersHeight = 40
        Me.dgvStaff.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvStaff.Columns.AddRange(New DataGridViewColumn() {Me.dgvStaffID, Me.dgvStaffName, Me.dgvStaffSurname, Me.dgvStaffTier, Me.dgvStaffSignOfficer, Me.dgvStaffContact, Me.dgvStaffDaysLeft})
        d39.Alignment = DataGridViewContentAlignment.MiddleLeft
        d39.BackColor = SystemColors.Window
        d39.Font = New Font("Segoe UI", 9.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        d39.ForeColor = SystemColors.ControlText
        d39.SelectionBackColor = SystemColors.Highlight
        d39.SelectionForeColor = SystemColors.HighlightText
        d39.WrapMode = DataGridViewTriState.True
        Me.dgvStaff.DefaultCellStyle = d39
        Me.dgvStaff.Location = New Point(8, 36)
        Me.dgvStaff.Margin = New Padding(3, 4, 3, 4)
        Me.dgvStaff.MultiSelect = False
        Me.dgvStaff.Name = "dgvStaff"
        Me.dgvStaff.ReadOnly = True
        Me.dgvStaff.RowHeadersVisible = False
        Me.dgvStaff.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        d40.WrapMode = DataGridViewTriState.True
        Me.dgvStaff.RowsDefaultCellStyle = d40
        Me.dgvStaff.RowTemplate.DefaultCellStyle.Font = New Font("Segoe UI", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.dgvStaff.RowTemplate.DefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        Me.dgvStaff.RowTemplate.Height = 20
        Me.dgvStaff.RowTemplate.ReadOnly = True
        Me.dgvStaff.RowTemplate.Resizable = DataGridViewTriState.[False]
        Me.dgvStaff.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.dgvStaff.ShowCellErrors = False
        Me.dgvStaff.ShowEditingIcon = False
        Me.dgvStaff.ShowRowErrors = False
        Me.dgvStaff.Size = New Size(653, 237)
        Me.dgvStaff.TabIndex = 71
        '
        'dgvStaffID
        '
        Me.dgvStaffID.HeaderText = "Staff ID"
        Me.dgvStaffID.Name = "dgvStaffID"
        Me.dgvStaffID.ReadOnly = True
        Me.dgvStaffID.Width = 130
        '
        'dgvStaffName
        '
        Me.dgvStaffName.HeaderText = "First Name"
        Me.dgvStaffName.Name = "dgvStaffName"
        Me.dgvStaffName.ReadOnly = True
        Me.dgvStaffName.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvStaffSurname
        '
        Me.dgvStaffSurname.HeaderText = "Last Name"
        Me.dgvStaffSurname.Name = "dgvStaffSurname"
        Me.dgvStaffSurname.ReadOnly = True
        Me.dgvStaffSurname.SortMode = DataGridViewColumnSortMode.NotSortable
        '
        'dgvStaffTier
        '
        Me.dgvStaffTier.HeaderText = "Tier"
        Me.dgvStaffTier.Name = "dgvStaffTier"
        Me.dgvStaffTier.ReadOnly = True
        Me.dgvStaffTier.Width = 60
        '
        'dgvStaffSignOfficer
        '
        Me.dgvStaffSignOfficer.HeaderText = "Tier Supervisor"
        Me.dgvStaffSignOfficer.Name = "dgvStaffSignOfficer"
        Me.dgvStaffSignOfficer.ReadOnly = True
        Me.dgvStaffSignOfficer.Width = 60
        '
        'dgvStaffContact
        '
        Me.dgvStaffContact.HeaderText = "Contact"
        Me.dgvStaffContact.Name = "dgvStaffContact"
        Me.dgvStaffContact.ReadOnly = True
        '
        'dgvStaffDaysLeft
        '
        Me.dgvStaffDaysLeft.HeaderText = "Days till Reg End"
        Me.dgvStaffDaysLeft.Name = "dgvStaffDaysLeft"
        Me.dgvStaffDaysLeft.ReadOnly = True
        Me.dgvStaffDaysLeft.Width = 80
        '
        'btnGenerateReport
        '
        Me.btnGenerateReport.Font = New Font("Segoe UI", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.btnGenerateReport.ForeColor = Color.Black
        Me.btnGenerateReport.Image = CType(resources.GetObject("btnGenerateReport.Image"), Drawing.Image)
        Me.btnGenerateReport.ImageAlign = ContentAlignment.MiddleLeft
        Me.btnGenerateReport.Location = New Point(181, 7)
        Me.btnGenerateReport.Name = "btnGenerateReport"
        Me.btnGenerateReport.Size = New Size(152, 44)
        Me.btnGenerateReport.TabIndex = 72
        Me.btnGenerateReport.Text = "Log-out"
        Me.btnGenerateReport.TextImageRelation = TextImageRelation.ImageBeforeText
        Me.btnGenerateReport.UseVisualStyleBackColor = True
        '
        'pbPhoto
        '
        Me.pbMain.Cursor = Cursors.Hand
        Me.pbMain.Image = CType(resources.GetObject("pbPhoto.Image"), Drawing.Image)
        Me.pbMain.Location = New Point(339, 7)
        Me.pbMain.Name = "pbPhoto"
        Me.pbMain.Size = New Size(20, 20)
        Me.pbMain.SizeMode = PictureBoxSizeMode.StretchImage
        Me.pbMain.TabIndex = 74
        Me.pbMain.TabStop = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.BackColor = SystemColors.Control
        Me.ClientSize = New Size(1018, 681)
        Me.Controls.Add(Me.pbMain)
        Me.Controls.Add(Me.btnGenerateReport)
        Me.Controls.Add(Me.btnAddParent)
        Me.Controls.Add(Me.btnEditParent)
        Me.Controls.Add(Me.tabTabs)
        Me.Controls.Add(Me.btnCheckinout)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.btnAddChild)
        Me.Controls.Add(Me.btnEditChild)
        Me.Controls.Add(Me.txtDeleteChildID)
        Me.Controls.Add(Me.btnDeleteStud)
        Me.Controls.Add(Me.dgvMain)
        Me.Controls.Add(Me.btnEditDetails)
        Me.Controls.Add(Me.btnCloseStats)
        Me.Controls.Add(Me.ss0)
        Me.Controls.Add(Me.btnExit)
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ss0.ResumeLayout(False)
        Me.ss0.PerformLayout()
        DirectCast(Me.dgvMain, ComponentModel.ISupportInitialize).EndInit()
        Me.tabTabs.ResumeLayout(False)
        Me.tabStudents.ResumeLayout(False)
        DirectCast(Me.dgvStudent, ComponentModel.ISupportInitialize).EndInit()
        Me.tabStaff.ResumeLayout(False)
        Me.tabStaff.PerformLayout()
        Me.tabTiers.ResumeLayout(False)
        Me.tabTiers.PerformLayout()
        DirectCast(Me.pbTier, ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.dgvStaff, ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.pbMain, ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtStatusMessage As System.Windows.Forms.TextBox
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents ss0 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblexec As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblLogin As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblDate As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblTime As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnCloseStats As System.Windows.Forms.Button
    Friend WithEvents btnEditDetails As System.Windows.Forms.Button
    Friend WithEvents dgvChildcId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvChildName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvChildStdClass As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvChildDoB As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvChildPrevClass As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvChildStudent As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvChildParent As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvEnrDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvChildEnrollmentDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvChildYears As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvChildMonths As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvChildDays As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvChildStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnDeleteStud As System.Windows.Forms.Button
    Friend WithEvents txtDeleteChildID As System.Windows.Forms.TextBox
    Friend WithEvents btnEditChild As System.Windows.Forms.Button
    Friend WithEvents btnAddChild As System.Windows.Forms.Button
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents btnEditParent As System.Windows.Forms.Button
    Friend WithEvents btnAddParent As System.Windows.Forms.Button
    Friend WithEvents btnCheckinout As System.Windows.Forms.Button
    Friend WithEvents tabTabs As System.Windows.Forms.TabControl
    Friend WithEvents tabStudents As System.Windows.Forms.TabPage
    Friend WithEvents dgvStudent As System.Windows.Forms.DataGridView
    Friend WithEvents dgvStudentName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvStudentClass As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvStudentPP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvStudentDoB As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvStudentEnrolDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvStudentID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvParentID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvParentName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvParentContact As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvStudentGrade As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvCarID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvCarRego As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvCarModel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvCarColour As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvParentPostal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvParentAddress As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvParentPhone As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvParentEmail As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvParentEnrolDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvParentCardNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvParentLastPaymentDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvParentPayRemainDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvParentCheckedIn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvParentCarsHere As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvParentStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvFatherFirst As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvFatherLast As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvMotherFirst As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvMotherLast As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvParentSalut As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvStudentCol31 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvStudentCol32 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvStudentCol33 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvStudentCol34 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvStudentCol35 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tabStaff As System.Windows.Forms.TabPage
    Friend WithEvents tabTiers As System.Windows.Forms.TabPage
    Friend WithEvents lblTier As System.Windows.Forms.Label
    Friend WithEvents btnTierSelection As System.Windows.Forms.ComboBox
    Friend WithEvents lblTierTitle As System.Windows.Forms.Label
    Friend WithEvents btnTierDelete As System.Windows.Forms.Button
    Friend WithEvents btnTierEdit As System.Windows.Forms.Button
    Friend WithEvents btnTierAdd As System.Windows.Forms.Button
    Friend WithEvents btnTierViewStudents As System.Windows.Forms.Button
    Friend WithEvents txtStaffEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblStaffEmail As System.Windows.Forms.Label
    Friend WithEvents txtTierName As System.Windows.Forms.Button
    Friend WithEvents lblTierName As System.Windows.Forms.Button
    Friend WithEvents btnTierID As System.Windows.Forms.Button
    Friend WithEvents btnTierNew As System.Windows.Forms.Button
    Friend WithEvents txtTierID As System.Windows.Forms.TextBox
    Friend WithEvents lblTierDetailsReq As System.Windows.Forms.Label
    Friend WithEvents txtTierStat1 As System.Windows.Forms.TextBox
    Friend WithEvents lblTierStat1 As System.Windows.Forms.Label
    Friend WithEvents lblTierLegend As System.Windows.Forms.Label
    Friend WithEvents pbTier As System.Windows.Forms.PictureBox
    Friend WithEvents txtTierStat3 As System.Windows.Forms.TextBox
    Friend WithEvents lblTierStat3 As System.Windows.Forms.Label
    Friend WithEvents txtTierStat2 As System.Windows.Forms.TextBox
    Friend WithEvents lblTierStat2 As System.Windows.Forms.Label
    Friend WithEvents dgvStaff As System.Windows.Forms.DataGridView
    Friend WithEvents dgvStaffID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvStaffName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvStaffSurname As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvStaffTier As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvStaffSignOfficer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvStaffContact As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvStaffDaysLeft As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnGenerateReport As System.Windows.Forms.Button
    Friend WithEvents opfTierImage As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pbMain As System.Windows.Forms.PictureBox
    Friend WithEvents tttStaff As System.Windows.Forms.ToolTip

End Class
