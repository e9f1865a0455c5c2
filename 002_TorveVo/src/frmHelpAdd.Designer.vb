<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHelpAdd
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
        Dim DataGridViewCellStyle242 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle241 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHelpAdd))
        Me.dgvCompare = New System.Windows.Forms.DataGridView
        Me.colInternalBrowser = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colExtractionTextFile = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.cmdKeywordsFileAdd = New System.Windows.Forms.Button
        Me.cmdKeywordsAdd = New System.Windows.Forms.Button
        CType(Me.dgvCompare, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvCompare
        '
        Me.dgvCompare.AllowUserToAddRows = False
        Me.dgvCompare.AllowUserToDeleteRows = False
        Me.dgvCompare.AllowUserToResizeColumns = False
        Me.dgvCompare.AllowUserToResizeRows = False
        DataGridViewCellStyle242.BackColor = System.Drawing.Color.White
        Me.dgvCompare.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle242
        Me.dgvCompare.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle241.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle241.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle241.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle241.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle241.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle241.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle241.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCompare.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle241
        Me.dgvCompare.ColumnHeadersHeight = 50
        Me.dgvCompare.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvCompare.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colInternalBrowser, Me.colExtractionTextFile})
        Me.dgvCompare.Enabled = False
        Me.dgvCompare.Location = New System.Drawing.Point(12, 12)
        Me.dgvCompare.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.dgvCompare.MultiSelect = False
        Me.dgvCompare.Name = "dgvCompare"
        Me.dgvCompare.ReadOnly = True
        Me.dgvCompare.RowHeadersWidth = 200
        Me.dgvCompare.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvCompare.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCompare.RowTemplate.Height = 30
        Me.dgvCompare.RowTemplate.ReadOnly = True
        Me.dgvCompare.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvCompare.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvCompare.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCompare.ShowCellErrors = False
        Me.dgvCompare.ShowCellToolTips = False
        Me.dgvCompare.ShowEditingIcon = False
        Me.dgvCompare.ShowRowErrors = False
        Me.dgvCompare.Size = New System.Drawing.Size(767, 429)
        Me.dgvCompare.TabIndex = 1
        '
        'colInternalBrowser
        '
        Me.colInternalBrowser.HeaderText = String.Empty
        Me.colInternalBrowser.Name = "colInternalBrowser"
        Me.colInternalBrowser.ReadOnly = True
        Me.colInternalBrowser.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colInternalBrowser.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colInternalBrowser.Width = 280
        '
        'colExtractionTextFile
        '
        Me.colExtractionTextFile.HeaderText = String.Empty
        Me.colExtractionTextFile.Name = "colExtractionTextFile"
        Me.colExtractionTextFile.ReadOnly = True
        Me.colExtractionTextFile.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colExtractionTextFile.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colExtractionTextFile.Width = 280
        '
        'cmdKeywordsFileAdd
        '
        Me.cmdKeywordsFileAdd.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeywordsFileAdd.ForeColor = System.Drawing.Color.Black
        Me.cmdKeywordsFileAdd.Image = CType(resources.GetObject("cmdKeywordsFileAdd.Image"), System.Drawing.Image)
        Me.cmdKeywordsFileAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdKeywordsFileAdd.Location = New System.Drawing.Point(439, 430)
        Me.cmdKeywordsFileAdd.Name = "cmdKeywordsFileAdd"
        Me.cmdKeywordsFileAdd.Size = New System.Drawing.Size(152, 44)
        Me.cmdKeywordsFileAdd.TabIndex = 74
        Me.cmdKeywordsFileAdd.Text = "Add Text File"
        Me.cmdKeywordsFileAdd.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdKeywordsFileAdd.UseVisualStyleBackColor = True
        '
        'cmdKeywordsAdd
        '
        Me.cmdKeywordsAdd.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeywordsAdd.ForeColor = System.Drawing.Color.Black
        Me.cmdKeywordsAdd.Image = CType(resources.GetObject("cmdKeywordsAdd.Image"), System.Drawing.Image)
        Me.cmdKeywordsAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdKeywordsAdd.Location = New System.Drawing.Point(265, 430)
        Me.cmdKeywordsAdd.Name = "cmdKeywordsAdd"
        Me.cmdKeywordsAdd.Size = New System.Drawing.Size(168, 44)
        Me.cmdKeywordsAdd.TabIndex = 73
        Me.cmdKeywordsAdd.Text = "Open Web Page"
        Me.cmdKeywordsAdd.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdKeywordsAdd.UseVisualStyleBackColor = True
        '
        'frmHelpAdd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 486)
        Me.Controls.Add(Me.cmdKeywordsFileAdd)
        Me.Controls.Add(Me.cmdKeywordsAdd)
        Me.Controls.Add(Me.dgvCompare)
        Me.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHelpAdd"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.dgvCompare, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents dgvCompare As System.Windows.Forms.DataGridView
    Friend WithEvents cmdKeywordsFileAdd As System.Windows.Forms.Button
    Friend WithEvents cmdKeywordsAdd As System.Windows.Forms.Button
    Friend WithEvents colInternalBrowser As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colExtractionTextFile As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
