' Declares the designer-managed half of the main window: its controls, plus the thread,
' wait-handle, string-array and helper-object fields that the rest of the partial class works
' with. Construction first builds the controls and then loads saved application settings. Disposal
' releases the designer's component container before the base form cleans up. The controls include
' data grids, a status strip, buttons, check boxes and nested tab controls.
Imports System.Threading
Imports System.Web
Imports Microsoft.Win32
Imports System.Drawing.Text
Imports ProxyCheckerClass = ProxyEasy.HTTPProxyChecker
Imports ProxyScraperClass = ProxyEasy.ProxyEasyInternetBrowser

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in other parts of this partial class bind to these controls.
    ''' Assigning a new instance to one of these fields moves those handlers onto the new control
    ''' automatically.
    ''' </summary>
    Friend WithEvents sfdMain As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents cmdOptions As System.Windows.Forms.Button
    Friend WithEvents dgvProxyPage As System.Windows.Forms.DataGridView
    Friend WithEvents dgvProxyList As System.Windows.Forms.DataGridView
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents cmdLicense As System.Windows.Forms.Button
    Friend WithEvents stsMain As System.Windows.Forms.StatusStrip
    Friend WithEvents slbMain As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents slbMode As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents dgvSysParam As System.Windows.Forms.DataGridView
    Friend WithEvents colSysParamName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSysParamValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tpgScraper As System.Windows.Forms.TabPage
    Friend WithEvents tpgChecker As System.Windows.Forms.TabPage
    Friend WithEvents tpgScheduler As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents tpgExport As System.Windows.Forms.TabPage
    Friend WithEvents gpExportProxySpeed As System.Windows.Forms.GroupBox
    Friend WithEvents chkExportFast As System.Windows.Forms.CheckBox
    Friend WithEvents chkExportMedium As System.Windows.Forms.CheckBox
    Friend WithEvents chkExportSlow As System.Windows.Forms.CheckBox
    Friend WithEvents gpExportProxyType As System.Windows.Forms.GroupBox
    Friend WithEvents chkExportElite As System.Windows.Forms.CheckBox
    Friend WithEvents chkExportAnonymous As System.Windows.Forms.CheckBox
    Friend WithEvents chkExportTransparent As System.Windows.Forms.CheckBox
    Friend WithEvents tabExport As System.Windows.Forms.TabControl
    Friend WithEvents tpgExportFile As System.Windows.Forms.TabPage
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents cmdExportFilePath As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtExportFilePath As System.Windows.Forms.TextBox
    Friend WithEvents cmdExportFilePathSave As System.Windows.Forms.Button
    Friend WithEvents tpgExportEmail As System.Windows.Forms.TabPage
    Friend WithEvents tpgExportFTP As System.Windows.Forms.TabPage
    Friend WithEvents tpgExportWinSysProxy As System.Windows.Forms.TabPage
    Friend WithEvents cmdExportFilePathView As System.Windows.Forms.Button
    Friend WithEvents tpgClipboard As System.Windows.Forms.TabPage
    Friend WithEvents cmdExportClipboardCopy As System.Windows.Forms.Button
    Friend WithEvents lblExportFileLiteModeMsg As System.Windows.Forms.Label
    Friend WithEvents chkExportFileShuffle As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents cmdUpdatePathToHost As System.Windows.Forms.Button
    Friend WithEvents lblExportProxyType As System.Windows.Forms.Label
    Friend WithEvents lblExportProxySpeed As System.Windows.Forms.Label
    Friend WithEvents cmdCheckerFilePath As System.Windows.Forms.Button
    Friend WithEvents txtCheckerFilePath As System.Windows.Forms.TextBox
    Friend WithEvents lblProxyListFormat As System.Windows.Forms.Label
    Friend WithEvents ofdMain As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdCheckerFileClear As System.Windows.Forms.Button
    Friend WithEvents colDomain As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUrlProxySource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colChildPageCount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colProxySourceStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colProxyCount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colIpAddress As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPort As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUsername As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPassword As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAnonymity As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCountry As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCheckTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSpeed As System.Windows.Forms.DataGridViewTextBoxColumn

#Region "Threads"
    ''' <summary>
    ''' These threads are only declared here, so each is Nothing until it is assigned. Any code that
    ''' joins, aborts or checks one of them must test for Nothing first. The two arrays also need
    ''' sizing before their elements can be used.
    ''' </summary>
    Dim t1 As Thread
    Dim t2() As Thread
    Dim t2Checker() As Thread
    Dim t4 As Thread
    Dim t5Scheduler As Thread
    Dim t6ExportLoad As Thread
    ''' <summary>
    ''' The name is bracketed because Handles is a Visual Basic keyword. Each AutoResetEvent
    ''' releases a single waiting thread per Set call and then resets itself.
    ''' </summary>
    Private [handles]() As AutoResetEvent
    Private autoEvent As AutoResetEvent
#End Region

#Region "Arrays"
    ''' <summary>
    ''' These string arrays and strings start as Nothing, so readers must handle that case until
    ''' they are filled.
    ''' </summary>
    Private gridPageParam() As String
    Private gridColWidthsParam() As String
    Private gridPageLoadOrder As String
    Private gridColWidthsLoadOrder As String
#End Region

#Region "Objects"
    ''' <summary>
    ''' An array of checker instances is kept alongside a single standalone instance, so each
    ''' element and the main one are separate objects.
    ''' </summary>
    Private ProxyChecker() As ProxyCheckerClass
    Private ProxyCheckerMain As ProxyCheckerClass
    Private ProxyScraper As ProxyScraperClass 'Instance of proxyScraper Class
    ''' <summary>
    ''' These forms are kept as fields, so the same instance can be reused instead of being
    ''' recreated on every open.
    ''' </summary>
    Private optionsForm As frmOptions
    Private licenseForm As frmLicense
#End Region

#Region "Constructor"

    ''' <summary>
    ''' This attribute makes the debugger step over the constructor rather than stopping inside it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' This call must stay after InitializeComponent, because until that call runs every
        ' control field above is still Nothing.
        LoadAppSettings()

    End Sub

#End Region

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components can be Nothing when nothing was added to the container, and AndAlso skips
            ' the call in that case. When disposing is False, the call comes from finalization, so
            ' managed objects are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Because this sits in Finally, the base form is still disposed even if disposing the
            ' container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
