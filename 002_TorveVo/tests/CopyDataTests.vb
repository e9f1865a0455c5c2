Imports System.Runtime.InteropServices
Imports System.Threading
Imports YelloCore.modGlobal

''' <summary>
''' Drives frmMain's message 74 handling directly: Send packs a string into a COPYDATASTRUCT in
''' unmanaged memory and calls the form's non-public WndProc through reflection. The test then
''' checks where each reply lands. Index -1 fills the single-page result fields and signals their
''' event. A non-negative index fills that slot of the indexed arrays and signals only that slot's
''' event.
''' </summary>
Public Class CopyDataTests

    ''' <summary>
    ''' Hands frmMain a message 74 built here, as the page-read helper would send it.
    ''' </summary>
    Private Shared Sub Send(ByVal f As TorveVo.frmMain, ByVal iIndex As Integer, ByVal szPayload As String)
        Dim ay As Byte() = Text.Encoding.Default.GetBytes(szPayload)
        ' Both blocks are unmanaged so the pointers in the message stay valid while WndProc reads
        ' them, and they are freed only after Invoke returns.
        Dim pData As IntPtr = Marshal.AllocHGlobal(ay.Length)
        Marshal.Copy(ay, 0, pData, ay.Length)
        Dim cds As New COPYDATASTRUCT With {.dwData = New IntPtr(iIndex), .cbData = ay.Length, .lpData = pData}
        Dim pCds As IntPtr = Marshal.AllocHGlobal(Marshal.SizeOf(cds))
        Marshal.StructureToPtr(cds, pCds, False)
        Dim m As Message = Message.Create(f.Handle, 74, IntPtr.Zero, pCds)
        Dim args As Object() = {m}
        f.GetType().GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, args)
        Marshal.FreeHGlobal(pCds)
        Marshal.FreeHGlobal(pData)
    End Sub

    <Fact>
    Public Sub PageReplyReachesItsSlotAndEvent()
        Dim f As New TorveVo.frmMain
        Dim h As IntPtr = f.Handle
        ' The text before the first | is the status, and the expected page text shows <--- in the
        ' body coming back as |.
        Send(f, -1, "200|<html>a<---b</html>")
        Assert.Equal("<html>a|b</html>", GetF(f, "m_szGetHtmlPageResultPageText"))
        Assert.Equal(HTTPINET_STATUS.HTTP_STATUS_OK, GetF(f, "m_eGetHtmlPageResultPageStatus"))
        Assert.True(CType(GetF(f, "m_oGetHtmlPageResultEvent"), AutoResetEvent).WaitOne(0))
        ' An empty body after 408 still sets slot 1, while slot 0's event stays unsignalled.
        Send(f, 1, "408|")
        Assert.Equal(HTTPINET_STATUS.HTTP_STATUS_REQUEST_TIMEOUT, CType(GetF(f, "m_arrReadPageInetMainPageStatus"), HTTPINET_STATUS())(1))
        Assert.True(CType(GetF(f, "m_arrReadPageInetEvent"), AutoResetEvent())(1).WaitOne(0))
        Assert.False(CType(GetF(f, "m_arrReadPageInetEvent"), AutoResetEvent())(0).WaitOne(0))
        f.Dispose()
    End Sub

End Class
