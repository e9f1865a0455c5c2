' Handles several parts of the main form: opening the tutorial and output folders, applying the
' proxy option, importing scrape areas from a keywords file, editing the proxy list tab, and
' pre-fetching index pages on a worker thread. A keywords import reads the file chosen in a reused
' dialog and makes two passes over its lines. The first pass builds a table of virtual keys. The
' second pass expands each four-field line into calls to AddScrapeAreasByUserInput, which adds
' rows to dgvScrapeAreas and clones to m_alExtractionList in step. The proxy handlers share
' m_dicProxyList with the grid and list file, and take m_oSyncLockProxyList while removing
' entries.
Option Strict On
Option Explicit On

Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Collections.Generic
Imports YelloCore
Imports YelloCore.modGlobal
Imports System.IO
Imports System.Windows.Forms
Imports System.Web

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created on first use and then reused by each New Scrape Area click, so its help texts are
    ''' set only once. After each ShowDialog, its m_szKeywordsFilePath and m_bAlphaFilter are read
    ''' back.
    ''' </summary>
    Private m_oAddScrapeAreasByUserInput As frmAddkeywordsFile
    ''' <summary>
    ''' Holds clsExtraction clones in the same order as the rows AddScrapeAreasByUserInput appends
    ''' to dgvScrapeAreas.
    ''' </summary>
    Private m_alExtractionList As ArrayList

#Region "MENU CLICK EVENTS"

    ''' <summary>
    ''' Returns silently when the folder is missing. Otherwise it starts the folder path itself,
    ''' which the shell opens as a folder window.
    ''' </summary>
    Private Sub tsmiHelpSupportTutorialFiles_Click( _
                           ByVal sender As System.Object, ByVal e As System.EventArgs)
        '
        ' Opens the Tutorials folder
        '
        If System.IO.Directory.Exists(Application.StartupPath & m_szTutorialsFolder) = False Then Exit Sub
        '
        Dim oProcess As New System.Diagnostics.ProcessStartInfo()
        ' The startup path and m_szTutorialsFolder are joined with no separator, so the folder
        ' value must carry its own leading path separator.
        oProcess.FileName = Application.StartupPath & m_szTutorialsFolder
        oProcess.WindowStyle = ProcessWindowStyle.Normal
        Process.Start(oProcess)
        '
    End Sub

    Private Sub tsmiHelpSupportOutputFiles_Click( _
                           ByVal sender As System.Object, ByVal e As System.EventArgs)
        '
        ' Convenience option to open the output folder in one click
        '
        Try
            ' The empty Catch swallows any error from the existence check or from starting the
            ' process, so such a failure shows nothing to the user.
            If System.IO.Directory.Exists(m_szOptionExportFolder) Then
                '
                ' Output folder exist. Open it
                '
                Dim oProcess As New System.Diagnostics.ProcessStartInfo()
                oProcess.FileName = m_szOptionExportFolder
                oProcess.WindowStyle = ProcessWindowStyle.Normal
                Process.Start(oProcess)
            Else
                Dim szMessage As String = ""
                '
                szMessage = "The output export folder you have " & _
                            "configured does not exist." & _
                            vbNewLine & vbNewLine & _
                            "Output export folder: " & m_szOptionExportFolder & vbNewLine & vbNewLine & _
                            "Go to [ Options >> Setup ] to configure a valid output export folder."
                '
                Microsoft.VisualBasic.MsgBox(szMessage, _
                        MsgBoxStyle.Critical, m_szAppProductName)
            End If
        Catch ex As Exception

        End Try
        '
    End Sub

#End Region

#Region "PROXY RELATED FUNCTIONS"

    ''' <summary>
    ''' Brings the proxy tab and session proxy in line with m_eProxyOption. It returns the list-file
    ''' error code when the proxy list is bad, and NoError in every other case, including when no
    ''' primary proxy is set.
    ''' </summary>
    Private Function SetProxiesAccordingToOption() As ErrorCode
        '
        ' Performs the necessary actions when Configure Proxy option is changed from
        '   [ Options >> Configure Proxy ... ] menu
        '
        Select Case m_eProxyOption
            '
            Case EProxyOption.NoUseOfProxy
                '
                ' Do not use proxy, and if Configure Proxy tab page is visible, hide it
                '
                tabMain.TabPages.Remove(tabpageConfigureProxy)

            ' An empty m_szProxyInUseAddress leaves the session proxy as it was, while the tab is
            ' still hidden.
            Case EProxyOption.UseFixedProxy
                '
                ' Set this project's fixed proxy, and if Configure Proxy tab page is visible, hide it
                '
                tabMain.TabPages.Remove(tabpageConfigureProxy)
                If m_szProxyInUseAddress <> String.Empty Then
                    '
                    ' Valid proxy address specified. Set it as proxy
                    ' The function will not make a trial connection to check the proxy validity again
                    '
                    SetSessionProxy(m_szProxyInUseAddress)
                End If

            ' The page is added only while the control holds at most two pages. With two other
            ' pages, a repeat call made while the proxy page is shown therefore does not add it a
            ' second time.
            Case EProxyOption.UseProxyList
                '
                ' Set the proxy list accordings to proxy list file, and show the Configure Proxy tab page
                '
                If tabMain.TabPages.Count <= 2 Then tabMain.TabPages.Add(tabpageConfigureProxy)
                ' On a bad file, the function returns at once with that code and leaves the grid
                ' and labels untouched.
                Dim eFileCheck As ErrorCode = CheckIfProxyListIsGood(m_szProxyListPath)
                '
                If eFileCheck = ErrorCode.NoError Then
                    '
                    ' No error in proxy list file. Set the proxy IPs in the DataGridView
                    '
                    Dim iProxyNotReadyCount As Integer = 0
                    '
                    If m_szPrimaryProxyAddress <> String.Empty Then
                        '
                        ' Set the proxy address
                        '
                        If m_szPrimaryProxyAddress <> String.Empty Then
                            '
                            ' Valid proxy address specified. Set it as proxy
                            ' The function will not make a trial connection to check the proxy validity again
                            '
                            SetSessionProxy(m_szPrimaryProxyAddress)
                        End If
                        ' The grid is rebuilt from scratch on each call, so rows from an earlier
                        ' call never pile up.
                        dgvConfigureProxyList.Rows.Clear()
                        Dim szArrProxy(m_dicProxyList.Count - 1) As String
                        Dim oProxyItem As clsProxyListItem = Nothing
                        Dim szArrItems() As String
                        '
                        iProxyNotReadyCount = 0

                        ' Iterates a copy of the keys rather than the dictionary itself.
                        m_dicProxyList.Keys.CopyTo(szArrProxy, 0)
                        For Each proxy As String In szArrProxy
                            oProxyItem = m_dicProxyList.Item(proxy)
                            ' Each key must contain at least one colon, and only the first two
                            ' colon-separated parts are shown. For example, a key "host:8080:x:y"
                            ' is displayed as "host:8080".
                            szArrItems = proxy.Split(CChar(":"))
                            '
                            dgvConfigureProxyList.Rows.Add( _
                                    szArrItems(0) & ":" & szArrItems(1))
                            ' The primary proxy is painted yellow. If it is also NotReady, the
                            ' PeachPuff colour below overwrites that yellow.
                            If proxy = m_szPrimaryProxyAddress Then
                                dgvConfigureProxyList.Rows(dgvConfigureProxyList.Rows.Count - 1) _
                                        .DefaultCellStyle.BackColor = Color.Yellow
                            End If
                            If oProxyItem.m_eProxyState = EProxyStatus.NotReady Then
                                iProxyNotReadyCount = iProxyNotReadyCount + 1
                                dgvConfigureProxyList.Rows(dgvConfigureProxyList.Rows.Count - 1) _
                                    .DefaultCellStyle.BackColor = System.Drawing.Color.PeachPuff
                                dgvConfigureProxyList.Rows(dgvConfigureProxyList.Rows.Count - 1) _
                                    .Cells(_COLUMN_PROXY_PROXY_STATUS).Value = EProxyStatus.NotReady.ToString.ToUpper
                            End If
                        Next
                        '
                        lblConfigureProxyFile.Text = m_szProxyListPath
                        lblConfigureProxyFileCount.Text = CStr(dgvConfigureProxyList.Rows.Count)
                        txtConfigureProxySuccessPercent.Clear()
                        lblConfigureProxyNotReadyCount.Text = CStr(iProxyNotReadyCount)
                        '
                        '
                        cboConfigureProxySuccessRate.Items.Clear()
                        ' Fills the combo with 1 through 20. After 20 is added, j becomes 21 and
                        ' the loop exits.
                        Dim j As Integer = 1
                        Do
                            cboConfigureProxySuccessRate.Items.Add(j)
                            j = j + 1
                            If j >= 21 Then Exit Do
                        Loop
                        ' Shows the stored threshold as text even if that value is outside 1 to
                        ' 20.
                        cboConfigureProxySuccessRate.Text = CStr(m_iProxyOfflineForSuccessRateBelow)
                    End If
                Else
                    Return eFileCheck
                End If

        End Select
        '
        Return ErrorCode.NoError
        '
    End Function

#End Region

#Region "NEW SCRAPE AREA, CLEAR ALL AND ADD NEW SCRAPE AREA"

    ''' <summary>
    ''' The Demo edition blocks the dialog once the grid already holds five or more rows.
    ''' </summary>
    Private Sub tsmiScrapeNewScrapeArea_Click( _
                       ByVal sender As System.Object, ByVal e As System.EventArgs)
        '
        ' Add a new Scrape Area on the main screen DataGridView
        '   dgvScrapeAreas
        '
        If m_oLicense.m_eAppEdition = EAppEdition.Demo AndAlso _
                dgvScrapeAreas.Rows.Count >= 5 Then
            Microsoft.VisualBasic.MsgBox( _
                    "You are currently using 'Demo' version !" & vbNewLine & vbNewLine & _
                    "Demo version allows only 5 scrape areas, and " & _
                    "subsequent keyword entries." & vbNewLine & vbNewLine & _
                    "The current number of scrape areas has exceeded " & _
                    CStr(5) & " !" & vbNewLine & vbNewLine & _
                    "You cannot add more scrape areas. Please remove some other " & _
                    "entries by right - clicking on the entry in the Grid and " & _
                    "selecting the option " & Chr(34) & "Delete selected scrape area(s)" & _
                    Chr(34) & ".", MsgBoxStyle.Information, m_szAppProductName)
            Exit Sub
        End If
        If m_oAddScrapeAreasByUserInput Is Nothing Then
            '
            m_oAddScrapeAreasByUserInput = New frmAddkeywordsFile()
            m_oAddScrapeAreasByUserInput.txtHelpGeneralExample.Text = c_szUserInputGeneralExample
            m_oAddScrapeAreasByUserInput.txtHelpAdvancedExample.Text = c_szUserInputAdvancedExample
            m_oAddScrapeAreasByUserInput.txtHelpAlphaFilter.Text = c_szUserInputAlphaFilter
        End If
        ' The dialog's result is not checked. An empty m_szKeywordsFilePath afterwards is what
        ' ends the import.
        m_oAddScrapeAreasByUserInput.ShowDialog()
        If m_oAddScrapeAreasByUserInput.m_szKeywordsFilePath = String.Empty Then Exit Sub
        '
        Dim szLine As String = String.Empty
        '
        Dim szKeywords() As String
        Dim szDest() As String
        Dim szKeyword As String
        Dim oHashTable As New Dictionary(Of String, String())
        Dim szErr As String

        '

        Dim szVirtualKey As String = String.Empty
        Dim szRelation As String = String.Empty
        Dim iPos As Integer
        '
        szKeywords = System.IO.File.ReadAllLines(m_oAddScrapeAreasByUserInput.m_szKeywordsFilePath)
        ' An empty file gives a zero-length array and ends here, before the extraction list is
        ' cleared.
        If szKeywords.Length <= 0 Then Exit Sub
        '
        '
        m_alExtractionList.Clear()
        '
        For Each szKeyword In szKeywords
            ' Each line has its own Try, so a bad line is skipped and the remaining lines are
            ' still read.
            Try
                ' A comment line is recognised before stripping, so only lines that begin with
                ' c_szCommentHash are skipped. c_szCommentSlash and c_szDoubleQuote are removed
                ' wherever they appear.
                If szKeyword.StartsWith(c_szCommentHash) = True Then Continue For
                szKeyword = szKeyword.Replace(c_szCommentSlash, String.Empty).Replace(c_szDoubleQuote, String.Empty).Trim
                iPos = szKeyword.IndexOf(c_szCharEqualsTo)
                ' Only lines that start with c_szAtTheRateChar and have c_szCharEqualsTo after the
                ' first character define a virtual key. For example, with the separator at index
                ' 4, the key is characters 0 to 3 and the relation starts at index 5.
                If szKeyword.StartsWith(c_szAtTheRateChar) AndAlso iPos > 0 Then
                    szVirtualKey = szKeyword.Substring(0, iPos).Trim
                    iPos = iPos + 1
                    szRelation = szKeyword.Substring(iPos, szKeyword.Length - iPos).Trim
                    If szVirtualKey <> String.Empty AndAlso szRelation <> String.Empty Then
                        szDest = szRelation.Split(","c)
                        ' Dictionary.Add throws on a duplicate key, and the Catch swallows it, so
                        ' the first definition of a key is the one kept.
                        oHashTable.Add(szVirtualKey, szDest)
                    End If
                End If
            Catch ex As Exception

            End Try
        Next szKeyword
        '
        For Each szKeyword In szKeywords
            ' Second pass: every line with exactly four comma-separated fields becomes one or more
            ' scrape areas. Definition lines are re-read here as well, and are added only if they
            ' too split into four fields.
            Try
                If szKeyword.StartsWith(c_szCommentHash) = True Then Continue For
                szKeyword = szKeyword.Replace(c_szCommentSlash, String.Empty).Replace(c_szDoubleQuote, String.Empty).Trim
                If szKeyword = String.Empty Then Continue For
                szDest = szKeyword.Split(","c)
                If szDest.Length = 4 Then
                    Dim oExtraction As New clsExtraction
                    ' The first two fields are URL-path encoded before the c_szAtTheRateChar test
                    ' and the table lookup.
                    szDest(0) = HttpUtility.UrlPathEncode(szDest(0).Trim)
                    szDest(1) = HttpUtility.UrlPathEncode(szDest(1).Trim)
                    szDest(2) = szDest(2).Trim
                    szDest(3) = szDest(3).Trim
                    '
                    szErr = String.Empty
                    ' When both fields are virtual keys, every pair is added. For example, keys
                    ' with 2 and 3 values give 6 calls, and with the alpha filter each call adds
                    ' 36 rows. If either key is missing from the table, the line adds nothing.
                    If szDest(0).StartsWith(c_szAtTheRateChar) And _
                            szDest(1).StartsWith(c_szAtTheRateChar) Then
                        If oHashTable.ContainsKey(szDest(0)) AndAlso _
                                     oHashTable.ContainsKey(szDest(1)) Then
                            Dim szArrLocation1 As String() = oHashTable.Item(szDest(0))
                            Dim szArrLocation2 As String() = oHashTable.Item(szDest(1))
                            For Each szLocation1 As String In szArrLocation1
                                ' Spaces inside a key's value become "+". szDest is overwritten in
                                ' place, which is harmless because each line is split afresh.
                                szDest(0) = szLocation1.Trim.Replace(" "c, "+"c)
                                For Each szLocation2 As String In szArrLocation2
                                    szDest(1) = szLocation2.Trim.Replace(" "c, "+"c)
                                    ' Only a return of InvalidInternalParam stops the whole import. Any
                                    ' other code, such as a page range error, moves on to the next
                                    ' combination.
                                    If AddScrapeAreasByUserInput( _
                                                szDest, m_oAddScrapeAreasByUserInput.m_bAlphaFilter) = ErrorCode.InvalidInternalParam Then
                                        Exit Sub
                                    End If
                                Next szLocation2
                            Next szLocation1
                        End If
                    ElseIf szDest(0).StartsWith(c_szAtTheRateChar) Then
                        ' A virtual key in the first field only is expanded over that key's
                        ' values, while the second field stays as written.
                        If oHashTable.ContainsKey(szDest(0)) Then
                            Dim szArrLocation1 As String() = oHashTable.Item(szDest(0))
                            For Each szLocation1 As String In szArrLocation1
                                szDest(0) = szLocation1.Trim.Replace(" "c, "+"c)
                                If AddScrapeAreasByUserInput( _
                                                szDest, m_oAddScrapeAreasByUserInput.m_bAlphaFilter) = ErrorCode.InvalidInternalParam Then
                                    Exit Sub
                                End If
                            Next szLocation1
                        End If
                    ElseIf szDest(1).StartsWith(c_szAtTheRateChar) Then
                        ' The mirror case: only the second field is expanded.
                        If oHashTable.ContainsKey(szDest(1)) Then
                            Dim szArrLocation2 As String() = oHashTable.Item(szDest(1))
                            For Each szLocation2 As String In szArrLocation2
                                szDest(1) = szLocation2.Trim.Replace(" "c, "+"c)
                                If AddScrapeAreasByUserInput( _
                                                szDest, m_oAddScrapeAreasByUserInput.m_bAlphaFilter) = ErrorCode.InvalidInternalParam Then
                                    Exit Sub
                                End If
                            Next szLocation2
                        End If
                    Else
                        ' A line with no virtual key becomes exactly one call.
                        If AddScrapeAreasByUserInput( _
                                    szDest, m_oAddScrapeAreasByUserInput.m_bAlphaFilter) = ErrorCode.InvalidInternalParam Then
                            Exit Sub
                        End If
                    End If

                End If
            Catch ex As Exception

            End Try
        Next szKeyword
        '
        '
        '   dgvScrapeAreas
        '
    End Sub

    ''' <summary>
    ''' Builds one clsExtraction from a four-field line and appends a grid row plus a clone to
    ''' m_alExtractionList for each area. It returns InvalidInternalParam at the Demo limit,
    ''' InvalidGoogleSearchURL when the end page is before the start page, and NoError otherwise.
    ''' </summary>
    Private Function AddScrapeAreasByUserInput( _
                     ByVal szParams() As String, ByVal bUseAlphaFilter As Boolean) As ErrorCode
        '
        ' AddScrapeAreasByUserInput()
        '  Adds Scrape Areas to the main screen DataGridView
        '       dgvScrapeAreas
        '
        Dim oExtraction As clsExtraction
        Dim szOut As String = String.Empty
        Dim szAlphaFilter As String = String.Empty
        oExtraction = New clsExtraction
        '
        If m_oLicense.m_eAppEdition = EAppEdition.Demo AndAlso _
                dgvScrapeAreas.Rows.Count >= 5 Then
            Microsoft.VisualBasic.MsgBox( _
                    "You are currently using 'Demo' version !" & vbNewLine & vbNewLine & _
                    "Demo version allows only 5 scrape areas, and " & _
                    "subsequent keyword entries." & vbNewLine & vbNewLine & _
                    "The current number of scrape areas has exceeded " & _
                    CStr(5) & " !" & vbNewLine & vbNewLine & _
                    "You cannot add more scrape areas. Please remove some other " & _
                    "entries by right - clicking on the entry in the Grid and " & _
                    "selecting the option " & Chr(34) & "Delete selected scrape area(s)" & _
                    Chr(34) & ".", MsgBoxStyle.Information, m_szAppProductName)
            ' The limit is checked once, before any row is added. A call that starts below five
            ' rows therefore adds every row it builds, up to 36 with the alpha filter.
            Return ErrorCode.InvalidInternalParam
        End If
        '
        Dim j As Integer
        '
        If bUseAlphaFilter = True Then
            '
            For j = Asc("A"c) To 100
                ' The loop runs j from 65 to 100. Values up to 90 give the letters A to Z, and 91
                ' to 100 give the strings "1" to "10", for 36 entries in all. For example, j = 91
                ' gives "1".
                If j >= Asc("Z"c) + 1 Then
                    szAlphaFilter = CStr(j - 90)
                    If szAlphaFilter = "ö" Then szAlphaFilter = "_"
                Else
                    szAlphaFilter = CStr(Chr(j))
                End If
                With oExtraction
                    ' With the alpha filter, every entry covers page 1 only, and the page fields
                    ' of szParams are not used.
                    .m_szName = szParams(0) & " & " & szParams(1) & " " & szAlphaFilter
                    ' The filter value is placed in locationClue, which gives each of the 36 rows
                    ' its own URL.
                    .m_szUrlBase = My.Settings.DirectorySiteUrl & "/search/listings?clue=" & szParams(0) & _
                        "+" & szParams(1) & "&locationClue=" & szAlphaFilter
                    .m_szUrlNext = .m_szUrlBase
                    .m_szPageStart = "1"
                    .m_szPageEnd = "1"
                    .m_iRecordsExpected = -1
                End With
                '
                szOut = GetDestinationDomain(oExtraction.m_szUrlBase)
                '
                dgvScrapeAreas.Rows.Add( _
                    dgvScrapeAreas.Rows.Count + 1, _
                    szOut, _
                    oExtraction.m_szName, _
                    oExtraction.m_szPageStart, _
                    oExtraction.m_szPageEnd, _
                    String.Empty, _
                    EKeywordsScrapeState.NotStarted.ToString)
                ' The same oExtraction instance is refilled on every pass, so the list receives
                ' Clone() results rather than the instance itself.
                m_alExtractionList.Add(oExtraction.Clone())
                '
            Next
        Else
            '
            With oExtraction
                ' A non-numeric start or end field falls back to page "1".
                If Microsoft.VisualBasic.IsNumeric(szParams(2)) = True Then
                    .m_szPageStart = szParams(2)
                Else
                    .m_szPageStart = "1"
                End If
                If Microsoft.VisualBasic.IsNumeric(szParams(3)) = True Then
                    .m_szPageEnd = szParams(3)
                    ' Convert.ToInt16 throws on a value above 32767 or a non-integer numeric text.
                    ' The error reaches the caller's per-line Catch, which drops the rest of that
                    ' line.
                    If Convert.ToInt16(.m_szPageEnd) < Convert.ToInt16(.m_szPageStart) Then
                        ' Returning this code, rather than InvalidInternalParam, lets the caller
                        ' move on to the next combination.
                        Return ErrorCode.InvalidGoogleSearchURL
                    End If
                Else
                    .m_szPageEnd = "1"
                End If
                ' The grid row number is Rows.Count + 1; for example, with three rows present the
                ' new row gets 4.
                .m_szName = szParams(0) & " & " & szParams(1)
                .m_szUrlBase = My.Settings.DirectorySiteUrl & "/search/listings?clue=" & szParams(0) & _
                    "+" & szParams(1)
                .m_szUrlNext = .m_szUrlBase
                .m_iRecordsExpected = -1
            End With
            '
            szOut = GetDestinationDomain(oExtraction.m_szUrlBase)
            '
            dgvScrapeAreas.Rows.Add( _
                dgvScrapeAreas.Rows.Count + 1, _
                szOut, _
                oExtraction.m_szName, _
                oExtraction.m_szPageStart, _
                oExtraction.m_szPageEnd, _
                String.Empty, _
                EKeywordsScrapeState.NotStarted.ToString)
            m_alExtractionList.Add(oExtraction.Clone())
            '
        End If
        Return ErrorCode.NoError
    End Function

#End Region

#Region "CONFIGURE PROXY TAB PAGE"

    ''' <summary>
    ''' Writes the proxy states only when the list file exists, but shows the message box in either
    ''' case.
    ''' </summary>
    Private Sub btnConfigureProxyUpdateStatus_Click( _
                       ByVal sender As System.Object, ByVal e As System.EventArgs)
        '
        ' Writes the current proxy states to the proxy list file
        '
        If System.IO.File.Exists(m_szProxyListPath) Then
            UpdateProxyListFileStatus()
        End If
        Microsoft.VisualBasic.MsgBox("", MsgBoxStyle.Information, m_szAppProductName)
        '
    End Sub

    ''' <summary>
    ''' The proxy file must exist, the list must be non-empty and the user must answer Yes before
    ''' anything is removed.
    ''' </summary>
    Private Sub btnConfigureProxyRemoveNotReady_Click( _
                       ByVal sender As System.Object, ByVal e As System.EventArgs)
        '
        ' Removes all proxies that are not ready from the list and the grid
        '
        If System.IO.File.Exists(m_szProxyListPath) AndAlso m_dicProxyList.Count > 0 AndAlso _
                Microsoft.VisualBasic.MsgBox("", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, _
                        m_szAppProductName) = MsgBoxResult.Yes Then
            ' Keys are gathered first because removing from m_dicProxyList while enumerating it
            ' with For Each would throw.
            Dim alNotReadyProxies As New ArrayList
            '
            For Each kvpProxy As KeyValuePair(Of String, clsProxyListItem) In m_dicProxyList
                If kvpProxy.Value.m_eProxyState = EProxyStatus.NotReady Then
                    alNotReadyProxies.Add(kvpProxy.Value.m_szProxy)
                End If
            Next
            '
            SyncLock m_oSyncLockProxyList
                ' The lock is held for both the dictionary and grid removals, so that code sharing
                ' m_oSyncLockProxyList does not see the two out of step.
                For Each szProxy As String In alNotReadyProxies
                    m_dicProxyList.Remove(szProxy)
                    ' The loop exits right after removing the matching row, which keeps the
                    ' modified row collection from being enumerated further.
                    For Each oRow As DataGridViewRow In dgvConfigureProxyList.Rows
                        If oRow.Cells("").Value.ToString = szProxy Then
                            dgvConfigureProxyList.Rows.Remove(oRow)
                            Exit For
                        End If
                    Next
                Next
            End SyncLock
            '
            lblConfigureProxyFileCount.Text = CStr(dgvConfigureProxyList.Rows.Count)
            ' The not-ready label is set to a fixed text here instead of a recount, then the new
            ' state is written back to the file.
            lblConfigureProxyNotReadyCount.Text = "_"
            UpdateProxyListFileStatus()
            Microsoft.VisualBasic.MsgBox("", MsgBoxStyle.Information, m_szAppProductName)
        End If
        '
    End Sub

    ''' <summary>
    ''' Does nothing unless the current proxy list file exists.
    ''' </summary>
    Private Sub btnConfigureProxyRefillList_Click( _
                       ByVal sender As System.Object, ByVal e As System.EventArgs)
        '
        ' Refills the proxy list file from a file selected by the user
        '
        If System.IO.File.Exists(m_szProxyListPath) Then
            Dim iProxiesAdded As Integer
            Dim szFilePath As String = String.Empty
            iProxiesAdded = 0
            ofdConfigureProxyList.Filter = ""
            ' The file name is cleared first, so a cancelled dialog leaves it empty and the refill
            ' is skipped.
            ofdConfigureProxyList.FileName = String.Empty
            ofdConfigureProxyList.InitialDirectory = Application.StartupPath
            ofdConfigureProxyList.Multiselect = False
            ofdConfigureProxyList.ShowDialog()
            If ofdConfigureProxyList.FileName <> String.Empty Then
                szFilePath = ofdConfigureProxyList.FileName.Trim
                ' The order matters: refill the file, persist the states, then reload the grid
                ' from the result.
                RefillProxyListFile(szFilePath, iProxiesAdded)
                UpdateProxyListFileStatus()
                ReloadConfigureProxyList()
                ' Resetting the flag lets the low proxy count warning appear again after the list
                ' has grown.
                m_bLowProxyCountWarningShown = False
                Microsoft.VisualBasic.MsgBox(CStr(iProxiesAdded) & "", _
                        MsgBoxStyle.Information, m_szAppProductName)
            End If
        End If
        '
    End Sub

#End Region

#Region "FREE RUNNER"

    ''' <summary>
    ''' Runs on a worker thread and takes an ArrayList of clsExtraction as Object. For each area not
    ''' yet Completed, it tries up to five times to fetch the current page and save it to the cache
    ''' folder.
    ''' </summary>
    Public Sub _ThreadProcYPFreeRunner(ByVal oAllExtractionList As Object)
        '
        ' Downloads the index pages of all scrape areas into the cache folder
        '
        Dim alExtractionList As ArrayList
        Dim eHttpStatus As HTTPINET_STATUS
        Dim oExtraction As clsExtraction
        Dim szResult As String = String.Empty
        Dim szPage As String = String.Empty
        oExtraction = Nothing
        Dim szCacheFileName As String = String.Empty
        Dim iTries As Integer
        alExtractionList = CType(oAllExtractionList, ArrayList)
        ' Waits three seconds before the first request.
        Thread.Sleep(3000)
        '
        For i As Integer = 0 To alExtractionList.Count - 1
            oExtraction = CType(alExtractionList(i), clsExtraction)
            If oExtraction.m_eState <> EKeywordsScrapeState.Completed Then
                ' Reports progress with a one-based number; for example, the first area reports
                ' "1".
                UpdateFreeRunnerProgress(CStr(i + 1))
                iTries = 0
                Do
                    eHttpStatus = HTTPINET_STATUS.HTTP_STATUS_NONE
                    szPage = String.Empty
                    szCacheFileName = String.Empty
                    ' A m_szUrlNext equal to the NotStarted text marks an area with no page to
                    ' fetch.
                    If oExtraction.m_szUrlNext = EKeywordsScrapeState.NotStarted.ToString Then Exit Do
                    ' The cache name depends on both the URL and m_szPageStart, so the same URL
                    ' with another start page is cached separately.
                    szCacheFileName = GetCacheNameFromUrl(oExtraction.m_szUrlNext) & "" & _
                                        oExtraction.m_szPageStart & ""
                    ' A page that is already cached is not fetched again.
                    If System.IO.File.Exists(Application.StartupPath & "" & szCacheFileName) Then Exit Do
                    '
                    ' Wait while scraping is paused
                    '
                    Do While m_eAppState = EAppState.Paused
                        ' Polls every two seconds while the application state is Paused, and
                        ' resumes with the request once it changes.
                        Thread.Sleep(2000)
                    Loop
                    ' The loop ends on a cached file, the end marker, an OK page that contains a
                    ' marker, or the fifth request, so a page that never matches is given up and
                    ' the next scrape area is read.
                    GetWebPage(-99, oExtraction.m_szUrlNext, c_szListingsPageMarker, szPage, eHttpStatus, False, False)
                    iTries += 1
                    If eHttpStatus = HTTPINET_STATUS.HTTP_STATUS_OK Then
                        ' The page is decoded and then lowercased before the search, so both
                        ' markers must be lowercase to match.
                        szPage = HttpUtility.HtmlDecode(szPage)
                        If szPage.ToLower.IndexOf(c_szResultsPageMarker) >= 0 Or _
                                szPage.ToLower.IndexOf(c_szListingsPageMarker) >= 0 Then
                            ' m_szUrlNext is never advanced, so each area contributes at most one
                            ' cached page.
                            YelloCore.modGlobal.WriteIndexPageToCacheFolder(GetCacheNameFromUrl(oExtraction.m_szUrlNext), _
                                    oExtraction.m_szPageStart, szPage)
                            Exit Do
                        End If
                    End If
                Loop While iTries < 5
            End If
        Next
        ' Sends the NotStarted text as the final progress value once every area has been handled.
        UpdateFreeRunnerProgress(EKeywordsScrapeState.NotStarted.ToString)
        '
    End Sub

#End Region

#Region "CONFIGURE PROXY TAB PAGE"

    ''' <summary>
    ''' Redraws the proxy tab by calling ShowConfigureProxyStatus.
    ''' </summary>
    Private Sub RefreshConfigureProxyView()
        ShowConfigureProxyStatus()
    End Sub

    ''' <summary>
    ''' Requires the list file to exist, a non-empty list and a selected row. Only the first
    ''' selected row is deleted.
    ''' </summary>
    Private Sub btnConfigureProxyDeleteSelected_Click( _
                       ByVal sender As System.Object, ByVal e As System.EventArgs)
        '
        ' Deletes the selected proxy from the list and the grid
        '
        If System.IO.File.Exists(m_szProxyListPath) AndAlso m_dicProxyList.Count > 0 AndAlso _
                dgvConfigureProxyList.SelectedRows.Count > 0 Then
            Dim eProxyState As EProxyStatus
            Dim iNotReadyCount As Integer
            Dim szProxy As String = String.Empty
            eProxyState = EProxyStatus.Unknown
            iNotReadyCount = 0
            szProxy = dgvConfigureProxyList.SelectedRows(0).Cells("").Value.ToString
            eProxyState = m_dicProxyList(szProxy).m_eProxyState
            '
            For Each oRow As DataGridViewRow In dgvConfigureProxyList.Rows
                ' Counts NotReady proxies by looking up each grid row's key in m_dicProxyList.
                ' Every row therefore needs a matching dictionary entry.
                If m_dicProxyList(oRow.Cells("").Value.ToString).m_eProxyState = EProxyStatus.NotReady Then
                    iNotReadyCount = iNotReadyCount + 1
                End If
            Next
            '
            If eProxyState <> EProxyStatus.NotReady AndAlso m_dicProxyList.Count - iNotReadyCount < 10 Then
                ' Reached when the selected proxy is not NotReady and fewer than ten usable
                ' proxies would remain. For example, with 12 proxies and 3 NotReady, 12 − 3 = 9 is
                ' below 10. The delete is then refused whatever the user answers.
                Microsoft.VisualBasic.MsgBox("", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, m_szAppProductName)
                Exit Sub
            End If
            '
            If Microsoft.VisualBasic.MsgBox("" & szProxy & "", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, _
                        m_szAppProductName) = MsgBoxResult.Yes Then
                ' The same lock as the bulk removal keeps the dictionary and grid changes
                ' together.
                SyncLock m_oSyncLockProxyList
                    m_dicProxyList.Remove(szProxy)
                    For Each oDeleteRow As DataGridViewRow In dgvConfigureProxyList.Rows
                        If oDeleteRow.Cells("").Value.ToString = szProxy Then
                            dgvConfigureProxyList.Rows.Remove(oDeleteRow)
                            Exit For
                        End If
                    Next
                End SyncLock
                '
                lblConfigureProxyFileCount.Text = CStr(m_dicProxyList.Count)
                ' Labels are adjusted from counts taken before the removal, which is why the
                ' NotReady count is decreased by one.
                If eProxyState = EProxyStatus.NotReady Then
                    lblConfigureProxyNotReadyCount.Text = CStr(iNotReadyCount - 1)
                End If
                If eProxyState = EProxyStatus.Ready Then
                    txtConfigureProxySuccessPercent.Text = CStr(CDbl(txtConfigureProxySuccessPercent.Text) - 1)
                End If
                ' The trimmed list is written back to the proxy file before the confirmation is
                ' shown.
                UpdateProxyListFileStatus()
                Microsoft.VisualBasic.MsgBox("" & szProxy & "", MsgBoxStyle.Information, m_szAppProductName)
            End If
        End If
        '
    End Sub

#End Region

End Class
