' Declares the main window of a business-listing extractor: its controls, a set of Win32 and
' WinINet imports, and the state that the form and its threads share. The controls are a results
' grid with one column per listing field, a job grid, and a proxy-list tab with counters, a file
' path and action buttons. The shared state is several lock objects, individual thread handles
' plus a thread array, and three worker arrays of auto-reset events, message strings and status
' values, alongside two single event/message/status sets. The constructor creates the controls
' first and then runs three setup steps in a fixed order. Dispose releases the designer container
' before the base form.
Imports YelloCore

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds components created against a designer container. Dispose releases it only when it is
    ''' not Nothing, so a form without such components disposes safely.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control is declared WithEvents, so Handles clauses elsewhere in the partial class bind
    ''' to these fields. Assigning a new instance to a field moves those handlers to the new
    ''' control.
    ''' </summary>
    Friend WithEvents txtDisplay As System.Windows.Forms.TextBox
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents stsMain As System.Windows.Forms.StatusStrip
    Friend WithEvents slbMain As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents slbExtractMode As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmdExport As System.Windows.Forms.Button
    Friend WithEvents cmdResetAll As System.Windows.Forms.Button
    Friend WithEvents dgvMain As System.Windows.Forms.DataGridView
    Friend WithEvents cmdOptions As System.Windows.Forms.Button
    Friend WithEvents txtYPIndexPageURL As System.Windows.Forms.TextBox
    Friend WithEvents cmdKeywordsAdd As System.Windows.Forms.Button
    Friend WithEvents cmdKeywordsClear As System.Windows.Forms.Button
    Friend WithEvents lblYPIndexPageURL As System.Windows.Forms.Label
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents cmdLicense As System.Windows.Forms.Button
    Friend WithEvents cmdOpenExportFolder As System.Windows.Forms.Button
    Friend WithEvents colFirstIndexPage As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tpgInfoView As System.Windows.Forms.TabPage
    Friend WithEvents tpgGridView As System.Windows.Forms.TabPage
    Friend WithEvents dgvDisplay As System.Windows.Forms.DataGridView
    Friend WithEvents tpgProxyList As System.Windows.Forms.TabPage
    Friend WithEvents dgvProxyList As System.Windows.Forms.DataGridView
    Friend WithEvents txtProxyOffline As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtProxyOnline As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents slbProxy As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents txtProxyTotal As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdKeywordsFileAdd As System.Windows.Forms.Button
    Friend WithEvents ofdRefillProxyList As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtProxyListFilePath As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdProxyListRemoveSelectedProxy As System.Windows.Forms.Button
    Friend WithEvents cmdProxyListRefillProxies As System.Windows.Forms.Button
    Friend WithEvents cmdProxyListRemoveOffline As System.Windows.Forms.Button
    Friend WithEvents cmdProxyListUpdate As System.Windows.Forms.Button
    Friend WithEvents txtProxyOverallSuccessRate As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents slbYPFreeRunner As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmdProxyListProxyEasy As System.Windows.Forms.Button
    Friend WithEvents picCompare As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Each listing field has its own text column. The position a column takes in the grid is set
    ''' where the columns are added to it, not by the order of these declarations.
    ''' </summary>
    Friend WithEvents colBusinessName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFullAddress As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStreetAddress As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLocality As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colProvince As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPostalCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTelephone As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFax As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMobile As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEmail As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWebsite As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colYPLink As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDesc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCategories As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colServices As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPayment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLanguages As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colHours As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLatitude As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLongitude As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colRating As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colReview As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUrlMap As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWebMobileFriendly As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUrlMobile As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWebFlashBased As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWebTitle As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWebMetaKeywords As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWebMetaDesc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUrlFacebook As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWhoIsWebsiteAvailable As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWhoIsResult As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWhoIsRegistrant As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWhoIsRegistrantContact As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUrlTwitter As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cmdProxyListSetOffline As System.Windows.Forms.Button
    Friend WithEvents cmdProxyListResetStatus As System.Windows.Forms.Button
    Friend WithEvents tipMain As System.Windows.Forms.ToolTip
    Friend WithEvents cmdProxyListDelTempFiles As System.Windows.Forms.Button
    ''' <summary>
    ''' These columns describe a job row: its id, base URL, page range, timing, record counts, index
    ''' page and status.
    ''' </summary>
    Friend WithEvents colId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUrlBase As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPageStart As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPageEnd As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStartTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colExpectedRecords As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colRecordsExtracted As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colRecordsExtractedUnique As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTotalRecords As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colIndexPage As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLastUpdateTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboProxyListSetOffline As System.Windows.Forms.ComboBox
    Friend WithEvents lblProxyListSetOffline As System.Windows.Forms.Label
    ''' <summary>
    ''' These columns describe a proxy row: its address, last worker and access time, success and
    ''' fail counts, success rate and status.
    ''' </summary>
    Friend WithEvents colProxy As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLastAccessWorker As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLastAccessTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSuccessCount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFailCount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSuccessRate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colProxyStatus As System.Windows.Forms.DataGridViewTextBoxColumn

#Region "Windows Constants & APIs"

''' <summary>
''' These are Win32 imports that pass window and process handles as Integer values.
''' </summary>
Private Declare Function GetParent Lib "user32" (ByVal hwnd As Integer) As Integer
Private Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hwnd As Integer, ByRef lpdwProcessId As Integer) As Integer
Private Declare Function GetWindow Lib "user32" (ByVal hwnd As Integer, ByVal wCmd As Integer) As Integer
''' <summary>
''' A handle returned by OpenProcess stays open until it is passed to CloseHandle, so each
''' successful open needs a matching close.
''' </summary>
Private Declare Function OpenProcess Lib "KERNEL32.dll" (ByVal dwAccess As Integer, ByVal fInherit As Integer, ByVal hObject As Integer) As Integer
Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
''' <summary>
''' This binds to the ANSI entry point, so both strings are marshalled as ANSI. Passing Nothing for
''' either argument makes that argument match any class or title.
''' </summary>
Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClass As String, ByVal lpWindow As String) As Integer

#End Region

#Region "APIs"

''' <summary>
''' This is the WinINet option setter. With IntPtr.Zero as the handle, the option applies to the
''' whole process rather than to one session. lpBuffer and dwBufferLength describe the option data
''' and may be zero for options that carry none.
''' </summary>
Private Declare Function InternetSetOption Lib "wininet.dll" Alias "InternetSetOptionA" _
  (ByVal hInternet As IntPtr, ByVal dwOption As Integer, _
  ByVal lpBuffer As IntPtr, ByVal dwBufferLength As Integer) As Boolean

#End Region

#Region "Module Variables"

''' <summary>
''' Each lock is a separate object, so threads holding different locks never block each other. These
''' fields must never be reassigned, because SyncLock on a replaced object would use a different
''' monitor and stop excluding earlier holders.
''' </summary>
Private m_Lock1 As Object = New Object
Private m_Lock2 As Object = New Object
Private m_Lock3 As Object = New Object
Private m_Lock4 As Object = New Object
Private m_Lock5 As Object = New Object

Private m_frmLicense As frmLicense
Private m_frmOptions As frmOptions
Private m_Dialog As i
Private m_frmAddKeywordsFile As frmAddkeywordsFile
Private m_frmTrialEdition As frmTrialEdition

''' <summary>
''' The ArrayList stores untyped Object items, so readers must cast them. It is not synchronized, so
''' any access from worker threads has to go through one of the locks.
''' </summary>
Private m_Items As New ArrayList
Private m_Helper1 As New b
Private m_Helper2 As New c
''' <summary>
''' Each thread field is Nothing until a Thread is assigned to it. Code that joins or checks these
''' fields must test for Nothing first.
''' </summary>
Private m_Thread1 As Threading.Thread
Private m_Thread2 As Threading.Thread
Private m_Thread3 As Threading.Thread
Private m_Thread4 As Threading.Thread
''' <summary>
''' The array is Nothing until it is sized with ReDim or assigned, so reading its Length before that
''' throws.
''' </summary>
Private m_Threads() As Threading.Thread
Private m_Thread5 As Threading.Thread
Private m_Thread6 As Threading.Thread

''' <summary>
''' With an AutoResetEvent, a Set releases exactly one waiting thread and then resets by itself. A
''' Set with no waiter stays signalled until the next wait, so signals are not lost, but a double
''' Set before any wait collapses into one.
''' </summary>
Private m_WorkerEvents() As Threading.AutoResetEvent
Private m_WorkerMessages() As String
Private m_WorkerStatus() As HTTPINET_STATUS

''' <summary>
''' The message fields start as String.Empty, so reading one before any thread writes to it returns
''' an empty string instead of Nothing.
''' </summary>
Private m_Event1 As Threading.AutoResetEvent
Private m_Message1 As String = String.Empty
Private m_Status1 As HTTPINET_STATUS

Private m_Event2 As Threading.AutoResetEvent
Private m_Message2 As String = String.Empty
Private m_Status2 As HTTPINET_STATUS

''' <summary>
''' This lock object is declared apart from the first five but follows the same rule of never being
''' reassigned.
''' </summary>
Private m_Lock6 As Object = New Object

Private m_CopyData As COPYDATASTRUCT

Private m_Flag As Boolean = False

#End Region

    ''' <summary>
    ''' InitializeComponent has to run first, because it creates every WithEvents control. The three
    ''' calls that follow can therefore use the controls, and a handler attached in JoinHandlers
    ''' sees a fully built form.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        InitializeExtractionComponents()
        CreateSharedObjects()
        JoinHandlers()
    End Sub

    ''' <summary>
    ''' The debugger steps over this designer-generated method instead of stopping inside it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form release its window and controls even if disposing
        ' the container throws.
        Try
            ' When disposing is False the call comes from finalization, so other managed objects
            ' must not be touched and only the base cleanup runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
