' Main-form handlers for proxy list maintenance, edition-based menu enabling, help menu items and
' an options update, with delegate signatures for progress grid, status, log and statistics
' updates. The proxy handlers share m_dicProxyList, keyed by proxy address and guarded by
' m_oSyncLockProxyList. After changing entries they refresh the grid rows, the count labels and
' the proxy list file status. Option changes are stored in form-level fields and persisted through
' WriteOptionsFile. The settings class at the end hooks a shutdown handler, once, when Default is
' first read, so settings are saved on exit.
Imports System.IO
Imports System.Data.Odbc
Imports System.Security.Cryptography
Imports LanlezaCore
Imports LanlezaCore.modGlobal
Imports LanlezaCore.modLicense
Imports LanlezaCore.modEncryption
Imports System.Runtime.InteropServices

Partial Public Class frmMain

#Region "Progress Data Grid Related Functions and Subs"

    ''' <summary>
    ''' Signature that carries one download's progress object together with its status, URL, output
    ''' path and proxy text.
    ''' </summary>
    Private Delegate Sub delegateAddDestinationProgressData(ByVal oProgressData As clsProgressData, ByVal szStatus As String, ByVal szURLAddress As String, ByVal szOutputPath As String, ByVal szProxy As String)


    ''' <summary>
    ''' True fixes every progress column's size and shrinks the status, speed and bytes columns to
    ''' 50 pixels. False makes them resizable again and widens those three to 100 pixels. The proxy,
    ''' URL and output path columns only change resizability, never width.
    ''' </summary>
    Private Sub doResizeProgressDataGrid(ByVal e As Boolean)

        If e = True Then
            col_ProgressData_ProxyAddress.Resizable = DataGridViewTriState.False
            col_ProgressData_URLAddress.Resizable = DataGridViewTriState.False
            col_ProgressData_OutputPath.Resizable = DataGridViewTriState.False
            col_ProgressData_Status.Width = 50
            col_ProgressData_Status.Resizable = DataGridViewTriState.False
            col_ProgressData_CurrentDownloadSpeed.Width = 50
            col_ProgressData_CurrentDownloadSpeed.Resizable = DataGridViewTriState.False
            col_ProgressData_BytesSoFar.Width = 50
            col_ProgressData_BytesSoFar.Resizable = DataGridViewTriState.False
        Else
            col_ProgressData_ProxyAddress.Resizable = DataGridViewTriState.True
            col_ProgressData_URLAddress.Resizable = DataGridViewTriState.True
            col_ProgressData_OutputPath.Resizable = DataGridViewTriState.True
            col_ProgressData_Status.Width = 100
            col_ProgressData_Status.Resizable = DataGridViewTriState.True
            col_ProgressData_CurrentDownloadSpeed.Width = 100
            col_ProgressData_CurrentDownloadSpeed.Resizable = DataGridViewTriState.True
            col_ProgressData_BytesSoFar.Width = 100
            col_ProgressData_BytesSoFar.Resizable = DataGridViewTriState.True
        End If

    End Sub

    ''' <summary>
    ''' Add and change share one signature: target row index, row text, row colour, a bold flag and
    ''' a flag to force the row visible.
    ''' </summary>
    Private Delegate Sub delegateAddProgressDataRow(ByVal iRowIndex As Integer, ByVal szRowText As String, ByVal clrRowColor As Color, ByVal bBold As Boolean, ByVal bForceVisible As Boolean)

    Private Delegate Sub delegateChangeProgressDataRow(ByVal iRowIndex As Integer, ByVal szRowText As String, ByVal clrRowColor As Color, ByVal bBold As Boolean, ByVal bForceVisible As Boolean)

    ''' <summary>
    ''' One availability flag for each of nine components, in the order the parameters are declared.
    ''' </summary>
    Private Delegate Sub delegateSetProgressDataGridComponentAvailability(ByVal bProxyListAvailable As Boolean, ByVal bAddressSelectorAvailable As Boolean, ByVal bThreadManagerAvailable As Boolean, ByVal bQueryManagerAvailable As Boolean, ByVal bProxyManagerAvailable As Boolean, ByVal bPluginsAvailable As Boolean, ByVal bEngineSettingsAvailable As Boolean, ByVal bCriteriaSetAvailable As Boolean, ByVal bStatusAvailable As Boolean)

    Private Delegate Function delegateGetProgressDataBrowsableRowCount() As Integer

    Private Delegate Sub delegateLBL3Click()

    Private Delegate Sub delegateResetProgressData()

#End Region

    ''' <summary>
    ''' Lite disables the same four items that Pro and Custom enable. An edition value outside these
    ''' three cases leaves their current state untouched.
    ''' </summary>
    Private Sub SetEnb()
        Select Case m_oLicense.m_eAppEdition
            Case EAppEdition.EAppEdition_Lite
                mnu_Tools_PP.Enabled = False
                tls_Page_Policing.Enabled = False
                Page_ORec.Enabled = False
                tls_DNSCache.Enabled = False
            Case EAppEdition.EAppEdition_Pro
                mnu_Tools_PP.Enabled = True
                tls_Page_Policing.Enabled = True
                Page_ORec.Enabled = True
                tls_DNSCache.Enabled = True
            Case EAppEdition.EAppEdition_Custom
                mnu_Tools_PP.Enabled = True
                tls_Page_Policing.Enabled = True
                Page_ORec.Enabled = True
                tls_DNSCache.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' Only the unregistered mode does anything. The product name and version caption is set before
    ''' EnableCritical and WriteOptionsFile run, then replaced by clsAppCaption's caption once they
    ''' return.
    ''' </summary>
    Private Sub CheckLic()

        If m_oLicense.m_eLicenseMode = ELicenseMode.ELicenseMode_UnRegistered Then
            Me.Text = m_szAppProductName & " " & m_szAppProductVersion
            EnableCritical()
            WriteOptionsFile()

            Me.Text = clsAppCaption.Current.GetCaption()

        End If
    End Sub

    Private Sub mnu_Help_Contents_Click(ByVal e As Object, ByVal m As EventArgs)

        ' The help file opens through its shell association only if it exists under the Help
        ' folder beside the executable. Any exception is swallowed, so the menu click never
        ' raises.
        Try
            If File.Exists(Application.StartupPath & "\Help\help.chm") = True Then
                Process.Start(Application.StartupPath & "\Help\help.chm")
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub mnu_Help_Additional_Click(ByVal e As Object, ByVal m As EventArgs)
        ' The dialog is modal, so Close and Dispose run only after the user dismisses it.
        Dim frmHelp As New frmHelpAdd
        frmHelp.ShowDialog()
        frmHelp.Close()
        frmHelp.Dispose()
    End Sub

    Private Sub mnu_ProxyList_ResetState_Click(ByVal e As Object, ByVal m As EventArgs)
        Dim itmTmp As clsProxyListItem
        ' Nothing happens unless the proxy list file exists, the dictionary holds entries and the
        ' user answers Yes.
        If System.IO.File.Exists(m_szProxyListPath) = True Then
            If m_dicProxyList.Count > 0 Then
                Dim arlTmp As New ArrayList
                If (MsgBox("Restart all non-new proxy entries ?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, m_szAppProductName) = MsgBoxResult.Yes) Then
                    SyncLock m_oSyncLockProxyList
                        ' Each item is reset while the lock is held and collected, so the
                        ' dictionary can be rebuilt without modifying it during enumeration.
                        For Each kvTmp As KeyValuePair(Of String, clsProxyListItem) In m_dicProxyList
                            itmTmp = kvTmp.Value
                            itmTmp.Reset()
                            arlTmp.Add(itmTmp)
                        Next

                        ' The dictionary is refilled with each reset item keyed by its own
                        ' m_szProxy.
                        m_dicProxyList.Clear()
                        For Each itmTmp In arlTmp
                            m_dicProxyList.Add(itmTmp.m_szProxy, itmTmp)
                        Next

                        ' File status and the grid are refreshed while the lock is still held, so
                        ' the grid is refilled from the rebuilt dictionary.
                        UpdateProxyListFileStatus()

                        dgr_ProxyList.Rows.Clear()
                        DisplayProxyListOnDataGrid()
                    End SyncLock
                    ' Failed and active labels are emptied rather than recounted, while the total
                    ' label shows the dictionary size.
                    lbl_ProxyList_ExceedFailedProxyCount.Clear()
                    lbl_ProxyList_ActiveProxyCount.Clear()
                    lbl_ProxyList_ProxyCount.Text = m_dicProxyList.Count

                End If
            End If
        End If

    End Sub

    Private Sub mnu_ProxyList_SetProxyFailed_Click(ByVal e As Object, ByVal m As EventArgs)
        If System.IO.File.Exists(m_szProxyListPath) = True Then
            If m_dicProxyList.Count > 0 Then
                ' Only the first selected row is used. Its address cell must match a dictionary
                ' key for the lookup that follows.
                If dgr_ProxyList.SelectedRows.Count > 0 Then

                    Dim szSelectedProxy As String = String.Empty
                    ' Total acts only as an initial value and is overwritten by the lookup.
                    Dim eProxyState As EProxyStatus = EProxyStatus.Total
                    Dim iFailedProxyCount As Integer = 0
                    Dim iActiveProxyCount As Integer = 0
                    Dim itmTmp As clsProxyListItem

                    szSelectedProxy = dgr_ProxyList.SelectedRows(0).Cells(_COLUMN_PROXY_IP_ADDRESS).Value.ToString
                    ' The state is read before the lock is taken.
                    eProxyState = m_dicProxyList.Item(szSelectedProxy).m_eProxyState

                    ' This first pass counts failed and active entries for the limit check.
                    ' Entries in other states count toward neither.
                    SyncLock m_oSyncLockProxyList
                        For Each kvTmp As KeyValuePair(Of String, clsProxyListItem) In m_dicProxyList
                            If kvTmp.Value.m_eProxyState = EProxyStatus.EProxyStatus_Failed Then
                                iFailedProxyCount += 1
                            ElseIf kvTmp.Value.m_eProxyState = EProxyStatus.EProxyStatus_Active Then
                                iActiveProxyCount += 1
                            End If
                        Next

                    End SyncLock

                    ' A proxy that is not yet failed may only be marked failed while more than
                    ' 10 proxies are non-failed, so at least 10 stay. With 20 proxies and 10
                    ' failed, 20 - 10 = 10 is not above 10, so the request is refused; with 9
                    ' failed it goes ahead. An already failed proxy skips this check.
                    If eProxyState <> EProxyStatus.EProxyStatus_Failed AndAlso m_dicProxyList.Count - iFailedProxyCount <= 10 Then
                        ' On refusal only a message is shown, and no state changes whatever button
                        ' is pressed.
                        MsgBox("You can not set all of your proxies to failed state." & vbCrLf & "Be sure to keep at least 10 non-failed (new OR active) proxies.", MsgBoxStyle.YesNo + MsgBoxStyle.Information, m_szAppProductName)
                    Else
                        If (MsgBox("Set proxy address " & szSelectedProxy & " to failed state ?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, m_szAppProductName) = MsgBoxResult.Yes) Then
                            SyncLock m_oSyncLockProxyList
                                ' The entry is taken out and added back under the same key after
                                ' its state is set to failed.
                                itmTmp = m_dicProxyList.Item(szSelectedProxy)
                                m_dicProxyList.Remove(szSelectedProxy)

                                itmTmp.m_eProxyState = EProxyStatus.EProxyStatus_Failed
                                m_dicProxyList.Add(szSelectedProxy, itmTmp)

                                ' update map and datagrid
                                For Each row As DataGridViewRow In dgr_ProxyList.Rows
                                    ' Only the first grid row whose address matches is updated.
                                    ' Its status cell gets the upper-cased enum name, for example
                                    ' EPROXYSTATUS_FAILED, and a PeachPuff background.
                                    If row.Cells(_COLUMN_PROXY_IP_ADDRESS).Value.ToString = szSelectedProxy Then
                                        row.Cells(_COLUMN_PROXY_PROXY_STATUS).Value = itmTmp.m_eProxyState.ToString.ToUpper
                                        row.DefaultCellStyle.BackColor = Color.PeachPuff
                                        Exit For
                                    End If
                                Next

                                ' update stats
                                iFailedProxyCount = 0
                                ' Both counts are recomputed from the changed dictionary inside
                                ' the lock, and the labels are written after it is released.
                                iActiveProxyCount = 0
                                For Each kvTmp As KeyValuePair(Of String, clsProxyListItem) In m_dicProxyList
                                    If kvTmp.Value.m_eProxyState = EProxyStatus.EProxyStatus_Failed Then
                                        iFailedProxyCount += 1
                                    ElseIf kvTmp.Value.m_eProxyState = EProxyStatus.EProxyStatus_Active Then
                                        iActiveProxyCount += 1
                                    End If
                                Next
                            End SyncLock
                            lbl_ProxyList_ProxyCount.Text = m_dicProxyList.Count
                            lbl_ProxyList_ExceedFailedProxyCount.Text = iFailedProxyCount
                            lbl_ProxyList_ActiveProxyCount.Text = iActiveProxyCount
                            ' The file status is refreshed only after the in-memory state, grid
                            ' and labels have been updated.
                            UpdateProxyListFileStatus()
                            MsgBox("Proxy address " & szSelectedProxy & " succesfully set to failed state.", MsgBoxStyle.Information, m_szAppProductName)

                        End If
                    End If

                End If
            End If
        End If

    End Sub

    Private Sub btn_PageRankSorter_Options_Click(ByVal e As Object, ByVal m As EventArgs)

        ' The browse button, not the options button, is passed as the anchor control together with
        ' the caption text.
        Me.cxm_PageRank_Main.Show("PAGE URL Checker Options", btn_PageRankSorter_BrowsePRLOADFile)
    End Sub

    Private Sub mnu_Tools_ClearCookies_Click(ByVal e As Object, ByVal m As EventArgs)
        ' The folder name Cookies is handed to DelTempInternetFiles, which decides what to delete.
        Dim szCookiesDirectory As String = "Cookies"

        DelTempInternetFiles(szCookiesDirectory)
    End Sub

    Private Sub btn_ProxyCheckerCONFIG_UPDATE_Click(ByVal e As Object, ByVal m As EventArgs)

        ' The control's Text is parsed rather than its numeric value. Text that is not a valid
        ' integer throws FormatException before anything is stored or written.
        m_iProxyOfflineForSuccessRateBelow = Convert.ToInt32(nud_ProxyCheckerCONFIG_PROXIES_OFFLINED_FOR_SR_BELOW.Text)

        WriteOptionsFile()

    End Sub

    Private Delegate Sub delegateEnableCheckForURLAvailability(ByVal bEnable As Boolean)

    ''' <summary>
    ''' Eight flags, one per connection stage shown by the status indicators, from querying through
    ''' downloading.
    ''' </summary>
    Private Delegate Sub delegateUpdateConnectionStatusLEDs(ByVal bQuerying As Boolean, ByVal bSearching As Boolean, ByVal bExtracting As Boolean, ByVal bThreadIdle As Boolean, ByVal bConnecting As Boolean, ByVal bConnected As Boolean, ByVal bSending As Boolean, ByVal bDownloading As Boolean)

    Private Delegate Sub delegateChangeLBL1Text(ByVal szText As String)

    Private Delegate Sub delegateRefreshProxyList()

    Private Delegate Sub delegateUpdateStatusText(ByVal szText1 As String, ByVal szText2 As String)

    Private Delegate Sub delegateAddLogText(ByVal szText As String)

    Private Delegate Sub delegateSetStatusText(ByVal szText As String)

    Private Delegate Sub delegateUpdateStatistics()

    ''' <summary>
    ''' Signature for one connection log row: an index, its text, a timestamp and an HTTPINET_STATUS
    ''' value.
    ''' </summary>
    Private Delegate Sub delegateAddConnectionLogRow(ByVal iIndex As Integer, ByVal szText As String, ByVal dtTime As DateTime, ByVal eStatus As HTTPINET_STATUS)

End Class


Namespace My

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' The shared instance is wrapped by ApplicationSettingsBase.Synchronized, so property
        ''' access through it is synchronized across threads.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
        ''' <summary>
        ''' Set once the shutdown handler is attached, so later reads of Default skip the lock.
        ''' </summary>
        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
            ' Saving on shutdown happens only when the application's save-on-exit setting is on.
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End If
#End Region

        Public Shared ReadOnly Property [Default]() As MySettings
            Get

#If _MyType = "WindowsForms" Then
                ' Double-checked locking means that if several threads read Default at the same
                ' moment, exactly one attaches AutoSaveSettings. The second test inside the lock
                ' stops a thread that waited from adding a duplicate handler.
                If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
    End Class
End Namespace
