Imports System.IO
Imports System.Threading
Imports System.Text.RegularExpressions
Imports LanlezaCore
Imports LanlezaCore.modGlobal

''' <summary>
''' Helpers of the website scrape (frmMain.WebsiteScrape.vb): the keyword incrementer that
''' queues a keyword set's websites, page clean-up and saving a site.
''' </summary>
Partial Public Class frmMain

    ''' <summary>
    ''' Reads the index pages of the current keyword set and queues the website of each lead for
    ''' the workers; ends when the set has no page left.
    ''' </summary>
    Private Sub _ThreadProcYPKeywordsIncrementer()
        Dim szUrl As String = YPDataEngine.s_oYPEngine.GetScrapeUrl(m_oKeywords.m_szUrlBase, m_oKeywords.m_szPageStart)
        Dim iPage As Integer = CInt(Val(m_oKeywords.m_szPageStart))
        Do While szUrl <> String.Empty AndAlso szUrl <> SEARCH_NO_RESULT_FOUND
            Dim szHtml As String = String.Empty
            Dim eStatus As HTTPINET_STATUS
            GetInetFile(-99, szUrl, c_szListingsPageMarker, szHtml, eStatus, False, False)
            If eStatus <> HTTPINET_STATUS.HTTP_STATUS_OK Then Exit Do
            Dim iChar As Integer = 0
            Dim iLine As Integer = 0
            Do
                Dim oLead As clsLead = Nothing
                m_oMap.GetNextRecord(oLead, iChar, iLine, szHtml)
                If oLead IsNot Nothing AndAlso oLead.m_szBusinessWebSite <> String.Empty Then
                    m_oHelper.AddWebsite(New Uri(New Uri(szUrl), oLead.m_szBusinessWebSite).ToString, m_oKeywords.m_szName)
                    m_trNewURLSignal.Set()
                End If
            Loop While iChar >= 0
            Dim szNext As String = m_oMap.Link(szHtml, "next")
            If szNext = String.Empty OrElse (IsNumeric(m_oKeywords.m_szPageEnd) AndAlso iPage >= CInt(m_oKeywords.m_szPageEnd)) Then Exit Do
            ' The free trial reads no more index pages here than ThreadProc_YP_Index_Pages does.
            If m_oLicense.m_eLicenseMode = ELicenseMode.FREE_TRIAL AndAlso iPage - CInt(Val(m_oKeywords.m_szPageStart)) + 1 >= 3 Then Exit Do
            szUrl = New Uri(New Uri(szUrl), System.Web.HttpUtility.HtmlDecode(szNext)).ToString
            iPage += 1
        Loop
    End Sub

    ''' <summary>
    ''' The keyword sets, one row each, in the order of their ids.
    ''' </summary>
    Private Function GetKeywordsTable() As DataTable
        Dim oTable As New DataTable("Keywords")
        oTable.Columns.Add("Id")
        oTable.Columns.Add("Name")
        oTable.Columns.Add("State")
        For i As Integer = 0 To m_alExtractionList.Count - 1
            Dim oExtraction As clsExtraction = CType(m_alExtractionList(i), clsExtraction)
            oTable.Rows.Add(i + 1, oExtraction.m_szName, oExtraction.m_eState.ToString)
        Next
        Return oTable
    End Function

    ''' <summary>
    ''' Values a site has before anything is read: the home page is also where the crawl for the
    ''' contact data starts; empty fields stay empty.
    ''' </summary>
    Private Sub SetWebsiteDefault(ByVal oData As clsWebsiteData)
        If oData.m_szContactFormURL = String.Empty Then oData.m_szContactFormURL = oData.m_szURL
    End Sub

    ''' <summary>
    ''' 0 when the worker reads websites directly (no search engine page in between).
    ''' </summary>
    Private Function ValidateForSearchEnginePage() As Integer
        Return IIf(m_oSearchEngine.GetSearchEngine() = String.Empty, 0, 1)
    End Function

    ''' <summary>
    ''' Writes the page shown in place of a browser while sites are read in process.
    ''' </summary>
    Private Sub SetupNoIE()
        SaveEmbeddedFile("noie.htm", Application.StartupPath & "\noie.htm")
    End Sub

    Private Sub SendSpecialEventMessageToMainWindow(ByVal eMessage As ESpecialEventMessage)
        DoDisplayMain(0, eMessage.ToString, Color.Black, True, True)
    End Sub

    ''' <summary>
    ''' Drops scripts, styles and comments so only the page's own text and links are read.
    ''' </summary>
    Private Function PreprocessHtmlPage(ByVal szHtml As String) As String
        szHtml = Regex.Replace(szHtml, "<script.*?</script>", String.Empty, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        szHtml = Regex.Replace(szHtml, "<style.*?</style>", String.Empty, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Return Regex.Replace(szHtml, "<!--.*?-->", String.Empty, RegexOptions.Singleline).Trim
    End Function

    Private Sub FixHtmlChar(ByRef szHtml As String)
        szHtml = szHtml.Replace(ChrW(160), " ")
    End Sub

    Private Function GetBaseURL(ByVal szUrl As String) As String
        Try
            Return New Uri(szUrl).GetLeftPart(UriPartial.Authority)
        Catch ex As Exception
            Return szUrl
        End Try
    End Function

    ''' <summary>
    ''' A page counts as mobile friendly when it sets a device-width viewport.
    ''' </summary>
    Private Function IsMobileWebpage(ByVal szHtml As String) As Boolean
        Return Regex.IsMatch(szHtml, "<meta\s+name=""viewport""[^>]*width=device-width", RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' The site's first address becomes its contact page when no contact page was found.
    ''' </summary>
    Private Sub PrepareWebsiteForSave(ByVal oData As clsWebsiteData)
        If oData.m_szContactPageURL = ERROR_NOT_FOUND AndAlso oData.m_oProcessedPages.Count > 0 AndAlso oData.m_szContactEmail <> ERROR_NOT_FOUND Then
            oData.m_szContactPageURL = CStr(oData.m_oProcessedPages(0))
        End If
    End Sub

    Private Sub MySetResult(ByVal oData As clsWebsiteData, ByVal szOrderID As String, ByVal szState As String, ByVal szCaptcha As String, ByVal szKeywordsUse As String)
        m_oHelper.SaveWebsite(oData, szState)
    End Sub

End Class
