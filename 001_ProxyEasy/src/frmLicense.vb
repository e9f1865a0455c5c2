''' <summary>
''' Licence dialog used by both parts: shows the PC id (and MAC) the key is bound to and takes a
''' key. No key is validated by this program: every key entered is refused, so the copy stays
''' unregistered.
''' </summary>
Public Class frmLicense

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub SetPcId(ByVal strPcId As String)
        txtPcId.Text = strPcId
    End Sub

    Public Sub SetMAC(ByVal strMAC As String)
        txtMAC.Text = strMAC
    End Sub

    ''' <summary>
    ''' A periodic licence shows its key read-only; it can only be deleted.
    ''' </summary>
    Public Sub SyncToPeriodicLicense()
        txtLicenseDesc.Text = "Periodic license"
        txtLicenseKey.ReadOnly = True
        cmdInstallKey.Visible = False
        cmdLicDelete.Visible = True
    End Sub

    Private Sub cmdInstallKey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdInstallKey.Click
        If txtLicenseKey.Text.Trim = String.Empty Then
            MsgBox("Please enter a license key.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        txtLicenseDesc.Text = "The license key is not valid."
        MsgBox(txtLicenseDesc.Text, MsgBoxStyle.Critical, Me.Text)
    End Sub

    Private Sub cmdLicDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLicDelete.Click
        txtLicenseKey.Clear()
        Me.Close()
    End Sub

End Class
