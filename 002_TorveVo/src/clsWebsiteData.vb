Imports System.Text.RegularExpressions

''' <summary>
''' What the website scrape gathers for one site: its addresses, the pages crawled and to crawl,
''' the home and contact page texts and the contact data found.
''' </summary>
Public Class clsWebsiteData
    Public m_iId As Integer
    Public m_szURL As String = String.Empty
    Public m_szBaseURL As String = String.Empty
    Public m_szKeywordsLink As String = String.Empty
    Public m_oSearchLinkStack As New ArrayList
    Public m_oSearchPageStack As New ArrayList
    Public m_oProcessedPages As New ArrayList
    Public m_oPageItems As New ArrayList
    Public m_bIsMobileFriendly As Boolean
    Public m_szContactFormURL As String = String.Empty
    Public m_szContactFormURLMobile As String = String.Empty
    Public m_szContactPageURL As String = String.Empty
    Public m_szContactPageTitle As String = String.Empty
    Public m_szContactPageTitleKeywords As String = String.Empty
    Public m_szContactEmail As String = String.Empty
    Public m_szAlternateEmail As String = String.Empty
    Public m_szHomePageTitle As String = String.Empty
    Public m_szHomePageTitleKeywords As String = String.Empty
    Public m_szHomePageKeywords As String = String.Empty
    Public m_szHomePageDescription As String = String.Empty
    Public m_szHomePageRobots As String = String.Empty
    Public m_szHomePageSubject As String = String.Empty
    Public m_szFirstName As String = String.Empty
    Public m_szLastName As String = String.Empty
    Public m_szFullName As String = String.Empty
    Public m_szJobTitle As String = String.Empty
    Public m_szCompany As String = String.Empty
    Public m_szAddress As String = String.Empty
    Public m_szCity As String = String.Empty
    Public m_szState As String = String.Empty
    Public m_szZip As String = String.Empty
    Public m_szCountry As String = String.Empty
    Public m_szPhoneNumber As String = String.Empty
    Public m_szFaxNumber As String = String.Empty
    Public m_szFacebookURL As String = String.Empty
    Public m_szTwitterURL As String = String.Empty
    Public m_szLinkedInURL As String = String.Empty
    Public m_szGooglePlusURL As String = String.Empty

    Private Const EMAIL_PATTERN As String = "[A-Za-z0-9._%+-]+@[A-Za-z0-9.-]+\.[A-Za-z]{2,}"

    Public Sub Reset()
        Dim oNew As New clsWebsiteData
        For Each oField As Reflection.FieldInfo In GetType(clsWebsiteData).GetFields()
            oField.SetValue(Me, oField.GetValue(oNew))
        Next
    End Sub

    ''' <summary>
    ''' Base address ("http://host:port") of the site, from the first page read.
    ''' </summary>
    Public Sub SetupBaseURLs(ByVal szUrl As String, ByVal szHtml As String)
        Dim oUri As New Uri(szUrl)
        m_szBaseURL = oUri.GetLeftPart(UriPartial.Authority)
    End Sub

    ''' <summary>
    ''' The home page's title and meta keywords, description, robots and subject.
    ''' </summary>
    Public Sub ExtractKeywords(ByVal szUrl As String, ByVal szHtml As String)
        m_szHomePageTitle = Title(szHtml)
        m_szHomePageTitleKeywords = m_szHomePageTitle
        m_szHomePageKeywords = Meta(szHtml, "keywords")
        m_szHomePageDescription = Meta(szHtml, "description")
        m_szHomePageRobots = Meta(szHtml, "robots")
        m_szHomePageSubject = Meta(szHtml, "subject")
    End Sub

    ''' <summary>
    ''' Page texts: the home page's title the first time, and for the contact page its title
    ''' (bAdditional is the call made for every page crawled).
    ''' </summary>
    Public Sub ExtractPageInfo(ByVal szUrl As String, ByVal szHtml As String, Optional ByVal bAdditional As Boolean = False)
        If Not bAdditional Then
            If m_szHomePageTitle = String.Empty Then m_szHomePageTitle = Title(szHtml)
        ElseIf szUrl = m_szContactPageURL Then
            m_szContactPageTitle = Title(szHtml)
            m_szContactPageTitleKeywords = Meta(szHtml, "keywords")
        End If
        If m_szPhoneNumber = String.Empty Then
            Dim oMatch As Match = Regex.Match(szHtml, "(?:phone|tel)[^0-9+]{0,20}([+0-9][0-9 ()-]{6,}[0-9])", RegexOptions.IgnoreCase)
            If oMatch.Success Then m_szPhoneNumber = oMatch.Groups(1).Value.Trim
        End If
    End Sub

    ''' <summary>
    ''' The contact page: the current page when its address or title names contact, else the
    ''' first link whose address or text does.
    ''' </summary>
    Public Sub FindContactPageURL(ByVal szUrl As String, ByVal szHtml As String)
        If szUrl.ToLower.Contains("contact") OrElse Title(szHtml).ToLower.Contains("contact") Then
            m_szContactPageURL = szUrl
            Return
        End If
        For Each oMatch As Match In Regex.Matches(szHtml, "<a\s[^>]*href=""([^""]+)""[^>]*>(.*?)</a>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If oMatch.Groups(1).Value.ToLower.Contains("contact") OrElse oMatch.Groups(2).Value.ToLower.Contains("contact") Then
                m_szContactPageURL = Absolute(szUrl, oMatch.Groups(1).Value)
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' The first mailto address of the page, else the first address in its text.
    ''' </summary>
    Public Sub FindContactEmail(ByVal szUrl As String, ByVal szHtml As String)
        Dim oMatch As Match = Regex.Match(szHtml, "mailto:(" & EMAIL_PATTERN & ")", RegexOptions.IgnoreCase)
        If Not oMatch.Success Then oMatch = Regex.Match(szHtml, EMAIL_PATTERN)
        If oMatch.Success Then
            m_szContactEmail = IIf(oMatch.Groups.Count > 1 AndAlso oMatch.Groups(1).Success, oMatch.Groups(1).Value, oMatch.Value)
        End If
    End Sub

    ''' <summary>
    ''' Queues the page's links that stay on this site and were not queued before.
    ''' </summary>
    Public Sub AddRangePageLinks(ByVal szUrl As String, ByVal szHtml As String, ByVal bSameSiteOnly As Boolean)
        For Each oMatch As Match In Regex.Matches(szHtml, "<a\s[^>]*href=""([^""#]+)""", RegexOptions.IgnoreCase)
            Dim szLink As String = oMatch.Groups(1).Value
            If szLink.ToLower.StartsWith("mailto:") OrElse szLink.ToLower.StartsWith("javascript:") Then Continue For
            szLink = Absolute(szUrl, szLink)
            If szLink = String.Empty Then Continue For
            If bSameSiteOnly AndAlso Not szLink.StartsWith(m_szBaseURL) Then Continue For
            If m_oSearchLinkStack.Contains(szLink) OrElse m_oProcessedPages.Contains(szLink) Then Continue For
            m_oSearchLinkStack.Add(szLink)
            m_oSearchPageStack.Add(szLink)
        Next
    End Sub

    ''' <summary>
    ''' Keeps the e-mail addresses of the page that follow szMarker ("mailto:" or "@"); the first
    ''' one that is not the contact address becomes the alternate address.
    ''' </summary>
    Public Sub AddRangePageItems(ByVal szHtml As String, ByVal szMarker As String)
        If szHtml.IndexOf(szMarker, StringComparison.OrdinalIgnoreCase) < 0 Then Return
        For Each oMatch As Match In Regex.Matches(szHtml, EMAIL_PATTERN)
            If Not m_oPageItems.Contains(oMatch.Value) Then m_oPageItems.Add(oMatch.Value)
            If m_szAlternateEmail = String.Empty AndAlso oMatch.Value <> m_szContactEmail Then m_szAlternateEmail = oMatch.Value
        Next
    End Sub

    Private Shared Function Title(ByVal szHtml As String) As String
        Dim oMatch As Match = Regex.Match(szHtml, "<title>(.*?)</title>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Return IIf(oMatch.Success, oMatch.Groups(1).Value.Trim, String.Empty)
    End Function

    Private Shared Function Meta(ByVal szHtml As String, ByVal szName As String) As String
        Dim oMatch As Match = Regex.Match(szHtml, "<meta\s+name=""" & szName & """\s+content=""([^""]*)""", RegexOptions.IgnoreCase)
        Return IIf(oMatch.Success, oMatch.Groups(1).Value.Trim, String.Empty)
    End Function

    Private Shared Function Absolute(ByVal szPage As String, ByVal szLink As String) As String
        Try
            Return New Uri(New Uri(szPage), szLink).ToString
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
End Class

''' <summary>
''' The website scrape's page reading rules (m_oSearchEngine): the home page read fills a site's
''' first data, and the result lines for the log.
''' </summary>
Public Class clsSearchEngine

    ''' <summary>
    ''' The search engine a site's home page is read for: none, the site is read directly.
    ''' </summary>
    Public Function GetSearchEngine() As String
        Return String.Empty
    End Function

    Public Sub RetrieveWebpageContent(ByVal bHomePage As Boolean, ByVal szHtml As String, ByVal oData As clsWebsiteData)
        If bHomePage AndAlso oData.m_szHomePageTitle = String.Empty Then oData.ExtractKeywords(oData.m_szURL, szHtml)
    End Sub

    Public Function GetScrapeResultStr(ByVal oData As clsWebsiteData, ByVal szOrderID As String, ByVal szState As String, ByVal szCaptcha As String, ByVal szKeywordsUse As String) As String
        Return oData.m_szURL & " | " & oData.m_szContactPageURL & " | " & oData.m_szContactEmail & " | " & oData.m_szHomePageKeywords & " | " & szState
    End Function

    Public Function GetDebugScrapeResultStr(ByVal oData As clsWebsiteData, ByVal szOrderID As String, ByVal szState As String, ByVal szCaptcha As String, ByVal szKeywordsUse As String) As String
        Return szOrderID & vbTab & szKeywordsUse & vbTab & GetScrapeResultStr(oData, szOrderID, szState, szCaptcha, szKeywordsUse) & vbTab & oData.m_oProcessedPages.Count
    End Function

End Class
