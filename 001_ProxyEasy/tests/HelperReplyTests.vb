Imports System.Runtime.InteropServices
Imports System.Threading

Public Class HelperReplyTests

    ''' <summary>
    ''' Hands the main window a WM_COPYDATA message (74) whose payload is the reply structure, as
    ''' a helper process would send it.
    ''' </summary>
    Private Shared Sub Reply(ByVal f As ProxyEasy.Form1, ByVal nTag As Integer, ByVal strResult As String)
        ' size counts one more than the string's characters.
        Dim oReply As New COPYDATASTRUCT
        oReply.tag = New IntPtr(nTag)
        oReply.size = strResult.Length + 1
        oReply.result = strResult
        ' The message carries only the address of this unmanaged copy, so it must live until the
        ' handler returns; Finally frees it even if the handler throws.
        Dim pReply As IntPtr = Marshal.AllocHGlobal(Marshal.SizeOf(oReply))
        Try
            Marshal.StructureToPtr(oReply, pReply, False)
            Dim m As Message = Message.Create(f.Handle, 74, IntPtr.Zero, pReply)
            CallPrivate(f, "DefWndProc", m)
        Finally
            Marshal.FreeHGlobal(pReply)
        End Try
    End Sub

    <Fact>
    Public Sub ClientCheckReplyReachesTheSlotsItsWaiterReads()
        UseStandIns()
        Dim f As New ProxyEasy.Form1
        CallPrivate(f, "VInitProxyList")
        SetPrivate(f, "mParentEvent", New AutoResetEvent(False))
        ' The text before the first "|" is the status, 200 read as TYPE_HTTP_STATUS_CODE.OK; the
        ' rest splits at "||" into the two reply fields.
        Reply(f, 1001, "200|keyword:http://127.0.0.1:18420/list1.html||second part")
        Assert.True(CType(GetPrivate(f, "m_ResponseDataEvent"), AutoResetEvent).WaitOne(0))
        Assert.Equal(TYPE_HTTP_STATUS_CODE.OK, GetPrivate(f, "m_nClientCheckResponse"))
        Assert.Equal("keyword:http://127.0.0.1:18420/list1.html", GetPrivate(f, "m_strClientCheckReply"))
        Assert.Equal("second part", GetPrivate(f, "m_strClientCheckReply2"))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub WorkerReplyReachesTheWorkersSlots()
        UseStandIns()
        Dim f As New ProxyEasy.Form1
        CallPrivate(f, "VInitProxyList")
        ' Three slots, indices 0 to 2, so the tags 1 and 2 sent below fall inside the arrays.
        CallPrivate(f, "SizeReplySlots", 3)
        ' Tag 1 selects slot 1. Only that waiter is signalled, the text after "1|" splits at "||"
        ' into page and address, and the status becomes EHTML.ok.
        Reply(f, 1, "1|<html>page</html>||127.0.0.2:18441 18441")
        Dim aEvents() As AutoResetEvent = GetPrivate(f, "theWaiterProxy")
        Assert.False(aEvents(0).WaitOne(0))
        Assert.True(aEvents(1).WaitOne(0))
        Assert.Equal("<html>page</html>", CType(GetPrivate(f, "theOutputProxy"), String())(1))
        Assert.Equal("127.0.0.2:18441 18441", CType(GetPrivate(f, "theOutputP"), String())(1))
        Assert.Equal(EHTML.ok, CType(GetPrivate(f, "theShellerProxyOutput"), EHTML())(1))
        ' A reply without the "id|" part is dropped.
        Reply(f, 2, "no separator")
        Assert.False(aEvents(2).WaitOne(0))
        f.Dispose()
    End Sub

End Class
