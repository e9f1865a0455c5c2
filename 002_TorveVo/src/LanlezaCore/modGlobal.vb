Namespace Global.LanlezaCore

    ''' <summary>
    ''' Text constants of the website scrape (frmMain.WebsiteScrape.vb): the markers the link and
    ''' page scans look for, the log folder format and the value saved for a field that was not
    ''' found.
    ''' </summary>
    Public Module modGlobal

        Public Const ERROR_NOT_FOUND As String = "NOT FOUND"
        Public Const m_cszBackSlash As String = "\"
        Public Const m_cszDateTimeFormat As String = "yyyyMMdd"
        Public Const m_cszKeywordQuery As String = "<a "
        Public Const m_cszEndTag As String = ">"
        Public Const m_cszHrefTag As String = "href"
        Public Const m_cszDoubleQuote As String = """"
        Public Const m_cszQuotes As String = """"
        Public Const m_cszEquals As String = "="
        Public Const m_cszWindipediaPageExternal As String = "http"
        Public Const m_cszWindipediaPageInternal As String = "/"

    End Module

End Namespace
