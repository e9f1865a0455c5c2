Imports System.Runtime.InteropServices

''' <summary>
''' The receiving side of the page-read helper (ReadHTMLPageInet, frmMain.PageRead.vb): the
''' helper is started with this window's handle and the read's slot index and answers with
''' WM_COPYDATA.
''' </summary>
Partial Public Class frmMain

    Private Const WM_COPYDATA As Integer = 74

    ''' <summary>
    ''' A reply names its slot in dwData (-1 the main page, -99 the main page read without the
    ''' cache, 0 and up a worker) and carries "status|page" as ANSI text, with any "|" inside the
    ''' page sent as "&lt;---" like the helper's command line. The slot's text and status are
    ''' filled, then its event is set for the waiting read.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_COPYDATA AndAlso m.LParam <> IntPtr.Zero Then
            m_CopyData = CType(Marshal.PtrToStructure(m.LParam, GetType(COPYDATASTRUCT)), COPYDATASTRUCT)
            Dim iIndex As Integer = m_CopyData.dwData.ToInt32
            Dim szReply As String = String.Empty
            If m_CopyData.lpData <> IntPtr.Zero AndAlso m_CopyData.cbData > 0 Then szReply = Marshal.PtrToStringAnsi(m_CopyData.lpData, m_CopyData.cbData)
            Dim iPos As Integer = szReply.IndexOf("|"c)
            Dim eStatus As HTTPINET_STATUS = HTTPINET_STATUS.UNKNOWN
            If iPos > 0 AndAlso IsNumeric(szReply.Substring(0, iPos)) Then eStatus = CInt(szReply.Substring(0, iPos))
            Dim szPage As String = szReply.Substring(iPos + 1).Replace("<---", "|").TrimEnd(ChrW(0))
            Select Case iIndex
                Case -1
                    m_szGetHtmlPageResultPageText = szPage
                    m_eGetHtmlPageResultPageStatus = eStatus
                    m_Message1 = szPage
                    m_Status1 = eStatus
                    m_oGetHtmlPageResultEvent.Set()
                Case -99
                    m_szGetHtmlPageResultPageTextDoNotUseCache = szPage
                    m_eGetHtmlPageResultPageStatusDoNotUseCache = eStatus
                    m_Message2 = szPage
                    m_Status2 = eStatus
                    m_oGetHtmlPageResultEventDoNotUseCache.Set()
                Case Else
                    If m_arrReadPageInetEvent IsNot Nothing AndAlso iIndex >= 0 AndAlso iIndex < m_arrReadPageInetEvent.Length Then
                        m_arrReadPageInetMainPageText(iIndex) = szPage
                        m_arrReadPageInetMainPageStatus(iIndex) = eStatus
                        m_arrReadPageInetEvent(iIndex).Set()
                    End If
            End Select
            m.Result = New IntPtr(1)
            Return
        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' One reply slot per worker for the helper's page reads.
    ''' </summary>
    Private Sub CreateReadPageInetSlots()
        Dim iCount As Integer = Math.Max(m_iMaxConcurrentWorker, 1)
        ReDim m_arrReadPageInetEvent(iCount - 1)
        ReDim m_arrReadPageInetMainPageText(iCount - 1)
        ReDim m_arrReadPageInetMainPageStatus(iCount - 1)
        For i As Integer = 0 To iCount - 1
            m_arrReadPageInetEvent(i) = New Threading.AutoResetEvent(False)
            m_arrReadPageInetMainPageText(i) = String.Empty
        Next
    End Sub

End Class
