Imports System.IO
Imports System.Net
Imports System.Text

''' <summary>
''' HTTP status of a page read by Util_ProxyEasy: the server's numeric status code, or UNDEFINED
''' when no answer came back.
''' </summary>
Friend Enum TYPE_HTTP_STATUS_CODE
    UNDEFINED = 0
    OK = 200
End Enum

''' <summary>
''' Outcome of a request made through a proxy by HTTPProxyChecker.
''' </summary>
Friend Enum Proxy
    None = 0
    OK = 1
End Enum

''' <summary>
''' Outcome of a source page read by ProxyEasyInternetBrowser.
''' </summary>
Friend Enum EHTML
    none = 0
    ok = 1
End Enum

''' <summary>
''' Reads one page over HTTP, directly or through a proxy given as "ip:port". The body, the
''' response headers, the status and the time taken in milliseconds come back ByRef.
''' </summary>
Friend Class Util_ProxyEasy

    Public Sub QueryClientcheck(ByVal strUrl As String, ByRef strBody As String, ByRef nStatus As TYPE_HTTP_STATUS_CODE, _
                                ByVal bHeadOnly As Boolean, ByRef strHeaders As String, ByVal oEncoding As Encoding, _
                                ByVal bAllowRedirect As Boolean, ByVal nMaxBytes As Integer, ByVal bKeepAlive As Boolean, _
                                ByVal strPostData As String, ByVal strProxy As String, _
                                ByVal nConnectTimeout As Integer, ByVal nReadWriteTimeout As Integer, ByRef nResponseTime As Integer)
        Dim oWatch As Stopwatch = Stopwatch.StartNew()
        strBody = String.Empty
        strHeaders = String.Empty
        nStatus = TYPE_HTTP_STATUS_CODE.UNDEFINED
        Try
            Dim oRequest As HttpWebRequest = CType(WebRequest.Create(strUrl), HttpWebRequest)
            oRequest.Method = IIf(bHeadOnly, "HEAD", IIf(strPostData <> String.Empty, "POST", "GET"))
            oRequest.AllowAutoRedirect = bAllowRedirect
            oRequest.KeepAlive = bKeepAlive
            oRequest.Timeout = nConnectTimeout
            oRequest.ReadWriteTimeout = nReadWriteTimeout
            If strProxy <> String.Empty Then
                oRequest.Proxy = New ThroughProxy(strProxy)
            Else
                oRequest.Proxy = Nothing
            End If
            If strPostData <> String.Empty Then
                Dim ayData As Byte() = oEncoding.GetBytes(strPostData)
                oRequest.ContentType = "application/x-www-form-urlencoded"
                oRequest.ContentLength = ayData.Length
                Using oStream As Stream = oRequest.GetRequestStream()
                    oStream.Write(ayData, 0, ayData.Length)
                End Using
            End If
            Dim oResponse As HttpWebResponse
            Try
                oResponse = CType(oRequest.GetResponse(), HttpWebResponse)
            Catch ex As WebException When ex.Response IsNot Nothing
                oResponse = CType(ex.Response, HttpWebResponse)
            End Try
            Using oResponse
                nStatus = CType(oResponse.StatusCode, TYPE_HTTP_STATUS_CODE)
                strHeaders = oResponse.Headers.ToString()
                Using oReader As New StreamReader(oResponse.GetResponseStream(), oEncoding)
                    strBody = oReader.ReadToEnd()
                End Using
            End Using
            If nMaxBytes > 0 AndAlso strBody.Length > nMaxBytes Then strBody = strBody.Substring(0, nMaxBytes)
        Catch ex As Exception
            nStatus = TYPE_HTTP_STATUS_CODE.UNDEFINED
        End Try
        nResponseTime = CInt(oWatch.ElapsedMilliseconds)
    End Sub

End Class

''' <summary>
''' Checks a proxy: the request goes to the given address through the proxy "ip:port".
''' </summary>
Friend Class HTTPProxyChecker
    Inherits Util_ProxyEasy

    Public Sub DoRequest(ByVal strUrl As String, ByRef strBody As String, ByRef nStatus As Proxy, _
                         ByVal bHeadOnly As Boolean, ByRef strHeaders As String, ByVal oEncoding As Encoding, _
                         ByVal bAllowRedirect As Boolean, ByVal nMaxBytes As Integer, ByVal bKeepAlive As Boolean, _
                         ByVal strPostData As String, ByVal strProxy As String, _
                         ByVal nConnectTimeout As Integer, ByVal nReadWriteTimeout As Integer, ByRef nResponseTime As Integer)
        Dim nHttp As TYPE_HTTP_STATUS_CODE
        QueryClientcheck(strUrl, strBody, nHttp, bHeadOnly, strHeaders, oEncoding, bAllowRedirect, nMaxBytes, bKeepAlive, strPostData, strProxy, nConnectTimeout, nReadWriteTimeout, nResponseTime)
        nStatus = IIf(nHttp = TYPE_HTTP_STATUS_CODE.OK, Proxy.OK, Proxy.None)
    End Sub

End Class

''' <summary>
''' Reads a proxy-list source page in process.
''' </summary>
Friend Class ProxyEasyInternetBrowser
    Inherits Util_ProxyEasy

    Public Sub nav(ByVal strUrl As String, ByRef strBody As String, ByRef nStatus As EHTML, _
                   ByVal bHeadOnly As Boolean, ByRef strHeaders As String, ByVal oEncoding As Encoding, _
                   ByVal bAllowRedirect As Boolean, ByVal nMaxBytes As Integer, ByVal bKeepAlive As Boolean, _
                   ByVal strPostData As String, ByVal strProxy As String, _
                   ByVal nConnectTimeout As Integer, ByVal nReadWriteTimeout As Integer, ByRef nResponseTime As Integer)
        Dim nHttp As TYPE_HTTP_STATUS_CODE
        QueryClientcheck(strUrl, strBody, nHttp, bHeadOnly, strHeaders, oEncoding, bAllowRedirect, nMaxBytes, bKeepAlive, strPostData, strProxy, nConnectTimeout, nReadWriteTimeout, nResponseTime)
        nStatus = IIf(nHttp = TYPE_HTTP_STATUS_CODE.OK, EHTML.ok, EHTML.none)
    End Sub

End Class

''' <summary>
''' Sends every request through the proxy "ip:port", loopback addresses too (WebProxy never
''' proxies those). TorveVo's page reads use it too.
''' </summary>
Public Class ThroughProxy
    Implements IWebProxy

    Private ReadOnly m_oUri As Uri

    Public Sub New(ByVal strProxy As String)
        m_oUri = New Uri("http://" & strProxy)
    End Sub

    Public Property Credentials As ICredentials Implements IWebProxy.Credentials

    Public Function GetProxy(ByVal destination As Uri) As Uri Implements IWebProxy.GetProxy
        Return m_oUri
    End Function

    Public Function IsBypassed(ByVal host As Uri) As Boolean Implements IWebProxy.IsBypassed
        Return False
    End Function
End Class
