Imports System.IO
Imports System.Net

''' <summary>
''' Reads one page over HTTP in process, directly or through a proxy given as "host:port".
''' </summary>
Public Class clsHTTP

    ''' <summary>
    ''' Sent as the User-Agent only when bMobile is set; otherwise no User-Agent is set.
    ''' </summary>
    Public Const MOBILE_USER_AGENT As String = "Mozilla/5.0 (iPhone; CPU iPhone OS 10_0 like Mac OS X) Mobile"

    ''' <summary>
    ''' Gets szUrl into szHtml with its status; with bMobile the request names a mobile browser
    ''' and szReturnUrl gets the address the answer came from.
    ''' </summary>
    Public Sub GetPage(ByVal szUrl As String, ByRef szHtml As String, ByRef eStatus As HTTPINET_STATUS, _
                       ByVal bHeadOnly As Boolean, ByRef szContentType As String, ByVal oEncoding As System.Text.Encoding, _
                       ByVal bAllowRedirect As Boolean, ByVal iMaxBytes As Integer, ByVal bMobile As Boolean, _
                       ByRef szReturnUrl As String, ByVal szProxy As String)
        ' The outputs are cleared first, so every failure path leaves empty text. szReturnUrl is
        ' not cleared, so on failure it keeps the caller's value.
        szHtml = String.Empty
        szContentType = String.Empty
        eStatus = HTTPINET_STATUS.UNKNOWN
        Try
            Dim oRequest As HttpWebRequest = CType(WebRequest.Create(szUrl), HttpWebRequest)
            oRequest.Method = IIf(bHeadOnly, "HEAD", "GET")
            oRequest.AllowAutoRedirect = bAllowRedirect
            ' Allows 15 seconds for the response and 15 seconds for each read of the stream.
            oRequest.Timeout = 15000
            oRequest.ReadWriteTimeout = 15000
            If bMobile Then oRequest.UserAgent = MOBILE_USER_AGENT
            ' Setting Proxy to Nothing sends the request directly, without the system proxy.
            oRequest.Proxy = If(szProxy <> String.Empty, New ThroughProxy(szProxy), Nothing)
            Dim oResponse As HttpWebResponse
            Try
                ' Error statuses such as 404 or 500 raise a WebException that carries the
                ' response. Taking that response returns the status and body of error pages
                ' instead of reaching the outer catch.
                oResponse = CType(oRequest.GetResponse(), HttpWebResponse)
            Catch ex As WebException When ex.Response IsNot Nothing
                oResponse = CType(ex.Response, HttpWebResponse)
            End Try
            Using oResponse
                eStatus = CType(oResponse.StatusCode, HTTPINET_STATUS)
                szContentType = oResponse.ContentType
                ' Set on every response that is read, not only mobile ones. With redirects
                ' allowed, it is the final address.
                szReturnUrl = oResponse.ResponseUri.ToString
                Using oReader As New StreamReader(oResponse.GetResponseStream(), oEncoding)
                    szHtml = oReader.ReadToEnd()
                End Using
            End Using
            ' Cuts after the whole body has been read, and counts characters, not bytes. For
            ' example, a limit of 1000 on a 5000-character page keeps the first 1000; 0 or less
            ' means no limit.
            If iMaxBytes > 0 AndAlso szHtml.Length > iMaxBytes Then szHtml = szHtml.Substring(0, iMaxBytes)
        Catch ex As WebException When ex.Status = WebExceptionStatus.Timeout
            eStatus = HTTPINET_STATUS.HTTP_STATUS_REQUEST_TIMEOUT
        Catch ex As Exception
            eStatus = HTTPINET_STATUS.UNKNOWN
        End Try
    End Sub

End Class
