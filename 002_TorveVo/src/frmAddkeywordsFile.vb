''' <summary>
''' Picks a keywords file for AddScrapeAreasByUserInput and shows how its lines are written.
''' </summary>
Public Class frmAddkeywordsFile
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the trimmed text of the path box once OK is pressed; Cancel empties it.
    ''' </summary>
    Public m_szKeywordsFilePath As String = String.Empty
    ''' <summary>
    ''' Copied from the A-Z filter box only on OK; Cancel leaves whatever value it already held.
    ''' </summary>
    Public m_bAlphaFilter As Boolean = False

    Friend WithEvents txtHelpGeneralExample As New TextBox With {.Multiline = True, .ReadOnly = True, .Location = New Point(12, 12), .Size = New Size(460, 60)}
    Friend WithEvents txtHelpAdvancedExample As New TextBox With {.Multiline = True, .ReadOnly = True, .Location = New Point(12, 78), .Size = New Size(460, 60)}
    Friend WithEvents txtHelpAlphaFilter As New TextBox With {.Multiline = True, .ReadOnly = True, .Location = New Point(12, 144), .Size = New Size(460, 40)}
    Friend WithEvents txtKeywordsFilePath As New TextBox With {.Location = New Point(12, 194), .Width = 370, .Name = "txtKeywordsFilePath"}
    Friend WithEvents cmdBrowse As New Button With {.Text = "Browse", .Location = New Point(390, 192), .Size = New Size(82, 24)}
    Friend WithEvents chkAlphaFilter As New CheckBox With {.Text = "A-Z filter", .Location = New Point(12, 222), .AutoSize = True, .Name = "chkAlphaFilter"}
    Friend WithEvents cmdOK As New Button With {.Text = "OK", .Location = New Point(300, 250), .Size = New Size(80, 26)}
    Friend WithEvents cmdCancel As New Button With {.Text = "Cancel", .Location = New Point(390, 250), .Size = New Size(80, 26)}
    ''' <summary>
    ''' Used with its default settings, so any file type can be picked.
    ''' </summary>
    Friend WithEvents ofdKeywordsFile As New OpenFileDialog

    Public Sub New()
        Me.Controls.AddRange(New Control() {txtHelpGeneralExample, txtHelpAdvancedExample, txtHelpAlphaFilter, txtKeywordsFilePath, cmdBrowse, chkAlphaFilter, cmdOK, cmdCancel})
        Me.ClientSize = New Size(484, 288)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        ' Enter runs cmdOK_Click and Esc runs cmdCancel_Click.
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBrowse.Click
        ' Only a file confirmed in the dialog replaces the path box; cancelling the browse keeps
        ' what was typed.
        If ofdKeywordsFile.ShowDialog() = DialogResult.OK Then txtKeywordsFilePath.Text = ofdKeywordsFile.FileName
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        ' With an empty path box, OK still closes the dialog with OK and an empty path.
        m_szKeywordsFilePath = txtKeywordsFilePath.Text.Trim
        m_bAlphaFilter = chkAlphaFilter.Checked
        ' Setting DialogResult closes the dialog, and the two public fields now hold the choice.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        ' Cancel clears the path but leaves m_bAlphaFilter unchanged.
        m_szKeywordsFilePath = String.Empty
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
