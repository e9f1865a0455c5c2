''' <summary>
''' m_bOkay belongs to frmOptions.vb, which this branch does not build yet; delete this file
''' when frmOptions.vb joins the build.
''' </summary>
Partial Public Class frmOptions
    Public m_bOkay As Boolean = False
End Class
