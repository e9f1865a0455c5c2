Imports System.Text.RegularExpressions

''' <summary>
''' Reads the directory site's index pages (m_oMap): the result and no-result markers, the
''' total, the listings one by one and the link to the next page.
''' </summary>
Public Class clsMap

    Public Function GetMapUrlIndexPageBase(ByVal szUrlBase As String) As String
        Return GetCacheNameFromUrl(szUrlBase)
    End Function

    ''' <summary>
    ''' The page number of an index-page address ("1" when it names none).
    ''' </summary>
    Public Function GetPageFromUrl(ByVal szUrl As String) As String
        Return YPDataEngine.s_oYPEngine.GetPageFromUrl(szUrl)
    End Function

    Public Function BuildIndexPageUrl(ByVal szUrlBase As String, ByVal szPage As String) As String
        Return YPDataEngine.s_oYPEngine.GetScrapeUrl(szUrlBase, szPage)
    End Function

    ''' <summary>
    ''' The first page and later pages use the same result marker.
    ''' </summary>
    Public Function GetMapUrlIndexPage1stPageResultFound() As String
        Return c_szResultsPageMarker
    End Function

    Public Function GetMapUrlIndexPageResultFound() As String
        Return c_szResultsPageMarker
    End Function

    ''' <summary>
    ''' The first page and later pages use the same no-result marker.
    ''' </summary>
    Public Function GetMapUrlIndexPage1stPageNoResultFound() As String
        Return "<!-- no results -->"
    End Function

    Public Function GetMapUrlIndexPageNoResultFound() As String
        Return "<!-- no results -->"
    End Function

    Public Function GetMapUrlIndexPageErrorWebPageUnavailable() As String
        Return "<!-- page unavailable -->"
    End Function

    Public Sub GetTotalRecords(ByVal szHtmlLower As String, ByRef iTotal As Integer)
        ' The pattern is lowercase because it runs on the lowercased page. When no total is shown,
        ' iTotal keeps its value, for example -1 from m_iRecordsExpected.
        Dim oMatch As Match = Regex.Match(szHtmlLower, "<span class=""total"">(\d+)</span>")
        If oMatch.Success Then iTotal = CInt(oMatch.Groups(1).Value)
    End Sub

    ''' <summary>
    ''' The listing that starts at or after iChar; iChar moves past it, and -1 when none is left.
    ''' </summary>
    Public Sub GetNextRecord(ByRef oLead As clsLead, ByRef iChar As Integer, ByRef iLine As Integer, ByVal szHtml As String)
        ' iChar is clamped at 0, so calling again with -1 starts over from the top of the page;
        ' the caller must stop at -1.
        Dim iStart As Integer = szHtml.IndexOf(c_szListingsPageMarker, Math.Max(iChar, 0), StringComparison.OrdinalIgnoreCase)
        If iStart < 0 Then
            iChar = -1
            Return
        End If
        ' A listing runs from its marker to the first </div> after it, or to the end of the page,
        ' so its fields must come before that </div>.
        Dim iEnd As Integer = szHtml.IndexOf("</div>", iStart, StringComparison.OrdinalIgnoreCase)
        If iEnd < 0 Then iEnd = szHtml.Length
        Dim szListing As String = szHtml.Substring(iStart, iEnd - iStart)
        ' Each listing gets a new clsLead in place of the caller's object.
        oLead = New clsLead
        With oLead
            .m_szName = Field(szListing, "name")
            .m_szBusinessName = .m_szName
            .m_szPhone = Field(szListing, "phone")
            .m_szAddress = Field(szListing, "address")
            .m_szSuburbName = Field(szListing, "suburb")
            .m_szPostcode = Field(szListing, "postcode")
            .m_szCategory = Field(szListing, "category")
            ' The listing's email field is stored in m_szExtra.
            .m_szExtra = Field(szListing, "email")
            .m_szBusinessWebSite = Link(szListing, "website")
            .m_szUrl = Link(szListing, "detail")
        End With
        ' The next search starts at this listing's </div>, and iLine counts listings, not text
        ' lines. For example, a marker at 120 with </div> at 480 gives iChar 480.
        iChar = iEnd
        iLine += 1
    End Sub

    Public Function CreateLeadItem(ByVal oLead As clsLead, ByVal szName As String, ByVal szPhone As String, ByVal szDetailUrl As String) As String
        Return szName & " | " & szPhone & " | " & oLead.m_szAddress & " | " & szDetailUrl
    End Function

    ''' <summary>
    ''' Sets the current search's next page from the page's next link; without one the search
    ''' has no page left.
    ''' </summary>
    Public Sub DoneWithHTMLPage(ByVal szHtml As String, ByVal szHtmlLower As String)
        Dim szNext As String = Link(szHtml, "next")
        With YPDataEngine.s_oExtraction
            If szNext = String.Empty Then
                ' This value marks the current search as having no page left.
                .m_szUrlNext = SEARCH_NO_RESULT_FOUND
            Else
                ' The href is HTML-decoded first (&amp; becomes &), then resolved against the
                ' current page. m_szUrlNext must be an absolute address, or the Uri constructor
                ' throws.
                .m_szUrlNext = New Uri(New Uri(.m_szUrlNext), System.Web.HttpUtility.HtmlDecode(szNext)).ToString
            End If
        End With
    End Sub

    Private Function Field(ByVal szListing As String, ByVal szClass As String) As String
        ' The lazy match stops at the first </span>, and Singleline lets a value span lines. The
        ' text is decoded and trimmed, and a missing field gives an empty string.
        Dim oMatch As Match = Regex.Match(szListing, "<span class=""" & szClass & """>(.*?)</span>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Return IIf(oMatch.Success, System.Web.HttpUtility.HtmlDecode(oMatch.Groups(1).Value).Trim, String.Empty)
    End Function

    Public Function Link(ByVal szHtml As String, ByVal szClass As String) As String
        ' Matches only class then href, in double quotes. The href is returned raw, not decoded.
        Dim oMatch As Match = Regex.Match(szHtml, "<a class=""" & szClass & """ href=""([^""]*)""", RegexOptions.IgnoreCase)
        Return IIf(oMatch.Success, oMatch.Groups(1).Value, String.Empty)
    End Function

End Class
