Namespace Global.YelloCore

    ''' <summary>
    ''' Shared types of the program's core: page-read status codes and the WM_COPYDATA payload.
    ''' </summary>
    Public Module modGlobal

        ''' <summary>
        ''' Outcome of a page read, as the readers and the helper replies report it.
        ''' </summary>
        Public Enum HTTPINET_STATUS
            HTTPINET_STATUS_ = 0
            ERROR_SUCCESS = 0
            NORMAL = 0
            HTTP_STATUS_NONE = 1
            HTTP_STATUS_OK = 200
            HTTP_STATUS_DENIED = 401
            HTTPINET_STATUS_FAILED_DUE_TO_ACCESS_DENIED = 403
            HTTP_STATUS_REQUEST_TIMEOUT = 408
            HTTP_STATUS_SERVER_ERROR = 500
            UNKNOWN = -1
        End Enum

        ''' <summary>
        ''' The payload of WM_COPYDATA (message 74): a number, and a block of cbData bytes at lpData.
        ''' </summary>
        <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> _
        Public Structure COPYDATASTRUCT
            Public dwData As IntPtr
            Public cbData As Integer
            Public lpData As IntPtr
        End Structure

    End Module

    ''' <summary>
    ''' Classes under hidden names that frmMain.vb holds fields of (m_Dialog, m_Helper1, m_Helper2);
    ''' no piece calls a member of them.
    ''' </summary>
    Public Class i
    End Class

    Public Class b
    End Class

    Public Class c
    End Class

End Namespace
