''' <summary>
''' Takes one search: its name, the address of its first index page and the page range. OK reads
''' that page, so the caller can cache it and show the total it names.
''' </summary>
Public Class frmAddSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stays -1 until an OK read succeeds; cmdOK_Click sets it back to -1 right before
    ''' GetTotalRecords, so a total from an earlier OK does not carry over.
    ''' </summary>
    Public m_iRecords As Integer = -1
    ''' <summary>
    ''' Set only after a successful read, to the URL built from the address and the page start;
    ''' Cancel empties it.
    ''' </summary>
    Public m_szUrl As String = String.Empty
    Public m_szPageStart As String = "1"
    Public m_szPageEnd As String = "1"
    ''' <summary>
    ''' Filled by GetPage with the text of the start page; its lower-cased copy is what the total is
    ''' read from.
    ''' </summary>
    Public m_szIndexPage As String = String.Empty

    Friend WithEvents TextSearchName As New TextBox With {.Location = New Point(110, 12), .Width = 360, .Name = "TextSearchName"}
    Friend WithEvents TextSearchUrl As New TextBox With {.Location = New Point(110, 40), .Width = 360, .Name = "TextSearchUrl"}
    Friend WithEvents TextPageStart As New TextBox With {.Location = New Point(110, 68), .Width = 60, .Text = "1", .Name = "TextPageStart"}
    Friend WithEvents TextPageEnd As New TextBox With {.Location = New Point(260, 68), .Width = 60, .Text = "1", .Name = "TextPageEnd"}
    Friend WithEvents cmdOK As New Button With {.Text = "OK", .Location = New Point(300, 100), .Size = New Size(80, 26)}
    Friend WithEvents cmdCancel As New Button With {.Text = "Cancel", .Location = New Point(390, 100), .Size = New Size(80, 26)}

    Public Sub New()
        Me.Controls.AddRange(New Control() {New Label With {.Text = "Name", .Location = New Point(12, 15), .AutoSize = True}, TextSearchName, _
                                            New Label With {.Text = "Address", .Location = New Point(12, 43), .AutoSize = True}, TextSearchUrl, _
                                            New Label With {.Text = "Page start", .Location = New Point(12, 71), .AutoSize = True}, TextPageStart, _
                                            New Label With {.Text = "Page end", .Location = New Point(190, 71), .AutoSize = True}, TextPageEnd, cmdOK, cmdCancel})
        Me.ClientSize = New Size(484, 138)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        ' Enter runs cmdOK_Click and Esc runs cmdCancel_Click, so the keys go through the same
        ' steps as the buttons.
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
    End Sub

    Public Sub SetCaption(ByVal szCaption As String)
        Me.Text = szCaption
    End Sub

    ''' <summary>
    ''' Reads the first index page of the search; a page that cannot be read keeps the dialog open.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Dim eStatus As HTTPINET_STATUS
        Dim szContentType As String = String.Empty
        Dim szReturnUrl As String = String.Empty
        ' IsNumeric tests the untrimmed text but the trimmed text is stored: " 3 " becomes "3",
        ' while "x" falls back to "1".
        m_szPageStart = IIf(IsNumeric(TextPageStart.Text), TextPageStart.Text.Trim, "1")
        ' A non-numeric end copies the start, so start 4 and end "x" give the one-page range 4 to
        ' 4.
        m_szPageEnd = IIf(IsNumeric(TextPageEnd.Text), TextPageEnd.Text.Trim, m_szPageStart)
        ' Only the start page is read here; later pages of the range are not touched.
        Dim szUrl As String = YPDataEngine.s_oYPEngine.GetScrapeUrl(TextSearchUrl.Text.Trim, m_szPageStart)
        Dim oHTTP As New clsHTTP
        oHTTP.GetPage(szUrl, m_szIndexPage, eStatus, False, szContentType, System.Text.Encoding.UTF8, True, -1, False, szReturnUrl, String.Empty)
        ' Returning without setting DialogResult keeps the dialog open for another try, with
        ' m_szUrl and m_iRecords as they were.
        If eStatus <> HTTPINET_STATUS.HTTP_STATUS_OK Then
            MsgBox(szUrl & vbNewLine & eStatus.ToString, MsgBoxStyle.Exclamation, Me.Text)
            Return
        End If
        m_iRecords = -1
        Dim oMap As New clsMap
        oMap.GetTotalRecords(m_szIndexPage.ToLower, m_iRecords)
        m_szUrl = szUrl
        ' Setting DialogResult closes the modal dialog and makes ShowDialog return OK.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        m_szUrl = String.Empty
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
