<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmLicense
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblPcId = New System.Windows.Forms.Label()
        Me.txtPcId = New System.Windows.Forms.TextBox()
        Me.lblMAC = New System.Windows.Forms.Label()
        Me.txtMAC = New System.Windows.Forms.TextBox()
        Me.txtLicenseDesc = New System.Windows.Forms.TextBox()
        Me.lblLicenseKey = New System.Windows.Forms.Label()
        Me.txtLicenseKey = New System.Windows.Forms.TextBox()
        Me.cmdInstallKey = New System.Windows.Forms.Button()
        Me.cmdLicDelete = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblPcId.Location = New System.Drawing.Point(12, 15)
        Me.lblPcId.Size = New System.Drawing.Size(80, 20)
        Me.lblPcId.Text = "PC ID:"
        Me.txtPcId.Location = New System.Drawing.Point(100, 12)
        Me.txtPcId.Size = New System.Drawing.Size(300, 20)
        Me.txtPcId.ReadOnly = True
        Me.txtPcId.Name = "txtPcId"
        Me.lblMAC.Location = New System.Drawing.Point(12, 43)
        Me.lblMAC.Size = New System.Drawing.Size(80, 20)
        Me.lblMAC.Text = "MAC:"
        Me.txtMAC.Location = New System.Drawing.Point(100, 40)
        Me.txtMAC.Size = New System.Drawing.Size(300, 20)
        Me.txtMAC.ReadOnly = True
        Me.txtMAC.Name = "txtMAC"
        Me.txtLicenseDesc.Location = New System.Drawing.Point(12, 70)
        Me.txtLicenseDesc.Size = New System.Drawing.Size(388, 60)
        Me.txtLicenseDesc.Multiline = True
        Me.txtLicenseDesc.ReadOnly = True
        Me.txtLicenseDesc.Name = "txtLicenseDesc"
        Me.lblLicenseKey.Location = New System.Drawing.Point(12, 143)
        Me.lblLicenseKey.Size = New System.Drawing.Size(80, 20)
        Me.lblLicenseKey.Text = "Key:"
        Me.txtLicenseKey.Location = New System.Drawing.Point(100, 140)
        Me.txtLicenseKey.Size = New System.Drawing.Size(300, 20)
        Me.txtLicenseKey.Name = "txtLicenseKey"
        Me.cmdInstallKey.Location = New System.Drawing.Point(100, 172)
        Me.cmdInstallKey.Size = New System.Drawing.Size(95, 25)
        Me.cmdInstallKey.Text = "Install Key"
        Me.cmdInstallKey.Name = "cmdInstallKey"
        Me.cmdLicDelete.Location = New System.Drawing.Point(203, 172)
        Me.cmdLicDelete.Size = New System.Drawing.Size(95, 25)
        Me.cmdLicDelete.Text = "Delete Key"
        Me.cmdLicDelete.Name = "cmdLicDelete"
        Me.cmdClose.Location = New System.Drawing.Point(306, 172)
        Me.cmdClose.Size = New System.Drawing.Size(95, 25)
        Me.cmdClose.Text = "Close"
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ClientSize = New System.Drawing.Size(414, 210)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblPcId, Me.txtPcId, Me.lblMAC, Me.txtMAC, Me.txtLicenseDesc, Me.lblLicenseKey, Me.txtLicenseKey, Me.cmdInstallKey, Me.cmdLicDelete, Me.cmdClose})
        Me.CancelButton = Me.cmdClose
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmLicense"
        Me.Text = "License"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblPcId As System.Windows.Forms.Label
    Friend WithEvents txtPcId As System.Windows.Forms.TextBox
    Friend WithEvents lblMAC As System.Windows.Forms.Label
    Friend WithEvents txtMAC As System.Windows.Forms.TextBox
    Public WithEvents txtLicenseDesc As System.Windows.Forms.TextBox
    Friend WithEvents lblLicenseKey As System.Windows.Forms.Label
    Public WithEvents txtLicenseKey As System.Windows.Forms.TextBox
    Public WithEvents cmdInstallKey As System.Windows.Forms.Button
    Public WithEvents cmdLicDelete As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
End Class
