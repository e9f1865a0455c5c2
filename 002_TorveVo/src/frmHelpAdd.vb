''' <summary>
''' Shows a fixed help table. On load, the caption comes from resources and two buttons are placed
''' over the first two column header cells. Four rows of resource text are added, each with a row
''' header label and a fixed height. The grid is then shrunk to end at its last cell, and the form
''' is sized around the grid. After each row paints, its row header is painted again.
''' </summary>
Public Class frmHelpAdd


    Private Sub frmHelpAdd_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = My.Resources.rsHelpSampleAddCaption

        ' Header is the button height plus 20, so a button set 10 below the header top keeps 10
        ' spare below it.
        dgvCompare.ColumnHeadersHeight = cmdKeywordsAdd.Height + 20

        'get the location of first column cell
        Dim doit As Rectangle = dgvCompare.GetCellDisplayRectangle(0, -1, False)
        ' Row index -1 selects the header cell; its rectangle is relative to the grid, so the
        ' grid's Top and Left are added to place the button on the form.
        cmdKeywordsAdd.Top = dgvCompare.Top + doit.Top + 10
        cmdKeywordsAdd.Left = dgvCompare.Left + doit.Left + 5

        doit = dgvCompare.GetCellDisplayRectangle(1, -1, False)
        cmdKeywordsFileAdd.Top = dgvCompare.Top + doit.Top + 10
        cmdKeywordsFileAdd.Left = dgvCompare.Left + doit.Left + 5

        dgvCompare.Rows.Add(My.Resources.rsAdd, My.Resources.rsAddHelp1)
        ' The header cell of the newest row gets the note label, and the fixed height gives that
        ' row's text its space.
        dgvCompare.Rows(dgvCompare.Rows.Count - 1).HeaderCell.Value = My.Resources.rsNote1
        dgvCompare.Rows(dgvCompare.Rows.Count - 1).Height = 80

        dgvCompare.Rows.Add(My.Resources.rsFileAdd, My.Resources.rsAddHelp2)
        dgvCompare.Rows(dgvCompare.Rows.Count - 1).HeaderCell.Value = My.Resources.rsNote2
        dgvCompare.Rows(dgvCompare.Rows.Count - 1).Height = 100

        '***** Description ************
        dgvCompare.Rows.Add(My.Resources.rsNote3, My.Resources.rsNote3)
        dgvCompare.Rows(dgvCompare.Rows.Count - 1).HeaderCell.Value = My.Resources.rsNote4
        dgvCompare.Rows(dgvCompare.Rows.Count - 1).Height = 50

        dgvCompare.Rows.Add(My.Resources.rsNote5, _
                            My.Resources.rsNote6)
        dgvCompare.Rows(dgvCompare.Rows.Count - 1).HeaderCell.Value = My.Resources.rsNote7
        dgvCompare.Rows(dgvCompare.Rows.Count - 1).Height = 80

        ' The bottom-right corner of the last row's second cell marks the grid's extent: with the
        ' grid at 10,10, a cell ending at Bottom 310 makes the grid 310 high.
        doit = dgvCompare.GetCellDisplayRectangle(1, dgvCompare.Rows.Count - 1, False)
        dgvCompare.Height = doit.Bottom
        dgvCompare.Width = doit.Right
        dgvCompare.Left = 10
        dgvCompare.Top = 10
        ' The extra 20 leaves a 10 margin on each side, and the caption height and borders are
        ' added so the client area holds the grid.
        Me.Height = dgvCompare.Height + 20 + System.Windows.Forms.SystemInformation.CaptionHeight
        Me.Width = dgvCompare.Width + 20 + System.Windows.Forms.SystemInformation.BorderSize.Width * 2
        ' Clears the selection so no cell shows highlighted when the form opens.
        dgvCompare.ClearSelection()
    End Sub

    Private Sub dgvCompare_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvCompare.RowPostPaint
        ' Paints every header part except ContentBackground.
        e.PaintHeader(DataGridViewPaintParts.Background Or DataGridViewPaintParts.Border Or DataGridViewPaintParts.ContentForeground Or DataGridViewPaintParts.ErrorIcon Or DataGridViewPaintParts.Focus Or DataGridViewPaintParts.SelectionBackground)
    End Sub
End Class
