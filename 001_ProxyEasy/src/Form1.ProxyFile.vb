' Loads a proxy list from a text file into the main grid and a shared dictionary, and handles
' several button and tab events. The browse button puts the chosen path in txtInputFile, and
' LoadProxy parses that file into PI entries. Each entry gets a grid row and is stored in All_PIs,
' keyed by IP and port. All_PIs is shared state guarded by All_PIs_Lock, and LoadProxy and
' ClearProxies both empty it along with gridMain. Other handlers open the help file, mirror a
' cookie checkbox, toggle controls when a tab is selected, and show the license dialog.
Imports System.IO
Imports eProxyStatus = ProxyEasy.TYPE_PROXY_CHECK_STATUS

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private li As frmLicense

#Region " DELEGATES "

    Private Delegate Sub AddRowToMainGrid(ByVal p As PI)
    Private Delegate Sub AddRowToBG_Sub(ByVal p As PI)

    Private Delegate Sub UpdateRowToMainGrid_Sub(ByVal p As PI_Result, ByVal _RowIndex As Integer)
    Private Delegate Sub UpdateThreadState_Sub(ByVal p As PI_Result, ByVal s As eThreadState)
    Private Delegate Sub UpdateResultToBG_Sub(ByVal p As PI_Result)

    Private Delegate Sub UpdateStatus_Sub(ByVal Key As String, ByVal Status As String)

    Private Delegate Sub PrintLogDelegate(ByVal _Type As Integer, ByVal _Text As String, ByVal _fc As Color, ByVal _alert As Boolean, ByVal _paypal As Boolean)

    Private Delegate Sub OnOffControlsDelegate(ByVal a As Boolean, ByVal b As Boolean, ByVal c As Boolean, ByVal d As Boolean)
    Private Delegate Sub OnOffRunDelegate(ByVal a As Boolean, ByVal b As Boolean, ByVal c As Boolean, ByVal d As Boolean)
    Private Delegate Sub SetControlEnableBG_Delegate(ByVal a As Boolean, ByVal b As Boolean, ByVal c As Boolean, ByVal d As Boolean, ByVal e As Boolean)

    Private Delegate Sub EndMainGridEdit()

    Private Delegate Sub RemoveDeadRow()

    Private Delegate Sub SetTitle(ByVal t As String)

#End Region

#Region " EVENT CONTROL "

    Private Sub OpenHelpFile(ByVal e As Object, ByVal m As System.EventArgs) Handles cmdHelp.Click
        ' The existence check and the Start failure show different messages, though both messages
        ' include the startup path.
        If File.Exists(Application.StartupPath & Jm_1) Then
            Try
                System.Diagnostics.Process.Start(Application.StartupPath & Jm_1)
            Catch ex As Exception
                MsgBox(Jm_2 & Application.StartupPath & Jm_3, , Ha1)
            End Try
        Else
            MsgBox(Jm_17 & Application.StartupPath & Jm_3, , Ha1)
        End If
    End Sub

    Private Sub HttpReadableBrowserCookie_CheckedChanged(ByVal e As Object, ByVal m As System.EventArgs) Handles cbHttpReadableBrowserCookie.CheckedChanged
        ' Copies the checkbox into the field on every change, so the field always follows the box.
        HttpReadableBrowserCookie = cbHttpReadableBrowserCookie.Checked
    End Sub

    Private Sub BrowseInputFile(ByVal e As Object, ByVal m As System.EventArgs) Handles cmdCheckerFilePath.Click

        Me.OpenFileDialog1.Filter = Jm_18
        ' Resetting the name means a cancelled dialog leaves it empty, so the check after
        ' ShowDialog skips loading.
        Me.OpenFileDialog1.FileName = String.Empty

        ' GetDirectoryName can throw on a malformed path, so any failure falls back to the startup
        ' folder, as does a missing directory or a blank box.
        Try
            If txtInputFile.Text.Trim <> String.Empty Then
                If Directory.Exists(Path.GetDirectoryName(txtInputFile.Text.Trim)) Then
                    Me.OpenFileDialog1.InitialDirectory = Path.GetDirectoryName(txtInputFile.Text.Trim)
                Else
                    Me.OpenFileDialog1.InitialDirectory = Application.StartupPath
                End If
            Else
                Me.OpenFileDialog1.InitialDirectory = Application.StartupPath
            End If
        Catch ex As Exception
            Me.OpenFileDialog1.InitialDirectory = Application.StartupPath
        End Try


        Me.OpenFileDialog1.ShowDialog()

        If Not Me.OpenFileDialog1.FileName = String.Empty Then
            txtInputFile.Text = Me.OpenFileDialog1.FileName
            LoadProxy(txtInputFile.Text)
        End If

    End Sub

    Private Sub LoadProxy(ByVal _File As String)
        ' The grid and dictionary are cleared before the existence check, so a missing file leaves
        ' both empty rather than showing the old list.
        gridMain.Rows.Clear()
        SyncLock All_PIs_Lock
            All_PIs.Clear()
        End SyncLock
        If Not File.Exists(txtInputFile.Text.Trim) Then
            Return
        End If

        Dim Lines(), Parts() As String
        Dim tr As TextReader = File.OpenText(txtInputFile.Text.Trim)
        Dim Content As String = TextReader.Synchronized(tr).ReadToEnd
        Dim p As PI
        Dim Line As String

        ' Lines are split on carriage return alone, and other characters are stripped from each
        ' piece on the next line before it is trimmed.
        Lines = Content.Split(CChar(vbCr))
        tr.Close()
        tr.Dispose()

        For Each Line In Lines
            Line = Line.Replace(StringTable.GetString(176286146), String.Empty).Replace(StringTable.GetString(176286170), String.Empty).Trim
            ' Blank lines and lines starting with the StringTable prefix are skipped.
            If Line = String.Empty Or Line.StartsWith(StringTable.GetString(176286162)) Then
                Continue For
            End If

            Parts = Line.Split(":"c)
            If Not Parts.Length = 2 And Not Parts.Length = 4 Then
                Continue For
            End If

            p = New PI
            With p
                .IP = Parts(0)
                .Port = Parts(1)
                If Parts.Length = 4 Then
                    .User = Parts(2)
                    .Pass = Parts(3)
                End If
                .Status = eProxyStatus.WaitForChecking
                .ProxyType = eProxyType.Unknown
            End With

            SyncLock All_PIs_Lock
                ' The row is added before the duplicate check. A repeated IP and port therefore
                ' still gets a grid row, but the dictionary keeps only the first entry.
                AddProxyRow(p)
                If Not All_PIs.ContainsKey(p.IP & StringTable.GetString(176286348) & p.Port) Then
                    All_PIs.Add(p.IP & StringTable.GetString(176286348) & p.Port, p)
                End If
            End SyncLock
        Next
    End Sub

    Private Sub ClearProxies(ByVal e As Object, ByVal m As System.EventArgs) Handles cmdCheckerFileClear.Click
        SyncLock All_PIs_Lock
            All_PIs.Clear()
        End SyncLock

        gridMain.Rows.Clear()
    End Sub

#End Region

#Region " TABPAGES "

    Private Sub TabPageSelected(ByVal e As Object, ByVal m As TabControlEventArgs) Handles tabMain.Selected
        ' Outside the OK run mode, changing tabs does nothing here. In that mode, the two checker
        ' tabs differ only in the first flag passed to OnOffControls, and other tabs only refresh
        ' the mode text.
        If RunMode = eRunMode.OK Then
            DoModeText()
            If m.TabPage Is tp_MYIPChecker Then
                OnOffControls(True, False, True, True)
            ElseIf m.TabPage Is tp_OtherChecker Then
                OnOffControls(False, False, True, True)
            End If

        End If
    End Sub

#End Region

#Region " LICENSE "

    Private Sub ShowLicense(ByVal e As Object, ByVal m As EventArgs) Handles cmdLicense.Click
        ' The license form is created on the first click and reused afterwards. Its hardware id is
        ' set again on every open.
        If li Is Nothing Then
            li = New frmLicense
        End If
        li.SetPcId(gLicense.GetHardwareId())
        ' Only these two license types reset or sync the dialog; for any other type it keeps its
        ' previous contents.
        Select Case gLicense.LicenseType
            Case eLicenseType.NotLicense
                li.txtLicenseDesc.Text = Jm_4
                li.cmdLicDelete.Visible = False
                li.txtLicenseKey.Clear()
            Case eLicenseType.PeriodicKey
                li.SyncToPeriodicLicense()
        End Select
        li.ShowDialog()
        ' ShowDialog is modal, so license info is refreshed only after the dialog closes.
        UpdateLicenseInfo()
    End Sub

#End Region

End Class
