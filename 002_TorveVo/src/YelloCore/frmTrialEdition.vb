Namespace Global.YelloCore

    ''' <summary>
    ''' Trial edition chooser: shows the editions side by side (dgvEdition) and lets the user pick one
    ''' (m_eTrialEdition, -1 when none) or leave the program (m_bExit).
    ''' </summary>
    Public Class frmTrialEdition
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Set True only by the Exit button; an edition click resets it, and closing the window any
        ''' other way leaves it False with m_eTrialEdition still -1.
        ''' </summary>
        Public m_bExit As Boolean = False
        ''' <summary>
        ''' Holds 0 after the first edition button and 1 after the second; -1 means no edition was
        ''' picked.
        ''' </summary>
        Public m_eTrialEdition As Integer = -1

        Friend WithEvents dgvEdition As New System.Windows.Forms.DataGridView
        Friend WithEvents colEdition0 As New System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents colEdition1 As New System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents cmdEdition0 As New System.Windows.Forms.Button
        Friend WithEvents cmdEdition1 As New System.Windows.Forms.Button
        Friend WithEvents cmdExit As New System.Windows.Forms.Button

        Public Sub New()
            ' The grid and its columns are laid out in code; the grid ends at x 472, as do the
            ' buttons in one row below it, within the 484-wide client area.
            dgvEdition.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {colEdition0, colEdition1})
            ' Read-only with no new-row line, so the grid shows only rows the caller adds.
            dgvEdition.AllowUserToAddRows = False
            dgvEdition.ReadOnly = True
            dgvEdition.RowHeadersWidth = 150
            dgvEdition.SetBounds(12, 12, 460, 260)
            colEdition0.HeaderText = "Edition 1"
            colEdition1.HeaderText = "Edition 2"
            cmdEdition0.SetBounds(162, 280, 100, 25)
            cmdEdition0.Text = "Edition 1"
            cmdEdition1.SetBounds(270, 280, 100, 25)
            cmdEdition1.Text = "Edition 2"
            cmdExit.SetBounds(378, 280, 94, 25)
            cmdExit.Text = "Exit"
            Me.ClientSize = New System.Drawing.Size(484, 317)
            Me.Controls.AddRange(New System.Windows.Forms.Control() {dgvEdition, cmdEdition0, cmdEdition1, cmdExit})
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "Trial Edition"
        End Sub

        Private Sub cmdEdition_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEdition0.Click, cmdEdition1.Click
            m_bExit = False
            ' One handler serves both buttons: sender cmdEdition0 gives 0, cmdEdition1 gives 1.
            m_eTrialEdition = IIf(sender Is cmdEdition0, 0, 1)
            ' Setting DialogResult closes a modal ShowDialog and returns OK to its caller.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End Sub

        Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit.Click
            m_bExit = True
            ' Closes the dialog as well, returning Cancel, with m_bExit already True.
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End Sub

    End Class

End Namespace
