<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents txtSource As System.Windows.Forms.TextBox
    Public WithEvents txtDest As System.Windows.Forms.TextBox
    Public WithEvents txtExtensions As System.Windows.Forms.TextBox
    Public WithEvents chkNewerThan As System.Windows.Forms.CheckBox
    Public WithEvents txtExcludeFolderFile As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents lblAfterDate As System.Windows.Forms.Label
    Public WithEvents TimerShowInfo As System.Windows.Forms.Timer
    Public WithEvents cmdGo As System.Windows.Forms.Button
    Friend WithEvents lblLatestError As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsbStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TimerUpdate As System.Windows.Forms.Timer
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CacheSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WhyFreeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents YCopy2HomePageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdPickDest As System.Windows.Forms.Button
    Friend WithEvents cmdPickSource As System.Windows.Forms.Button
    Friend WithEvents HelpFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HintsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckForUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebugToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewLogFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckForBetaUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbCount As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsbClean As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsbCopy As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmdDoCount As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabCopyProgress As System.Windows.Forms.TabPage
    Friend WithEvents listCopy As System.Windows.Forms.ListBox
    Friend WithEvents LoadJobToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveJobToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssSpace As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents listCount As System.Windows.Forms.ListBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents listClean As System.Windows.Forms.ListBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents listErrors As System.Windows.Forms.ListBox
    Friend WithEvents pbOverallCopy As System.Windows.Forms.ProgressBar
    Friend WithEvents PBCopyProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents PBCacheMem As System.Windows.Forms.ProgressBar
    Friend WithEvents PBCacheFiles As System.Windows.Forms.ProgressBar
    Friend WithEvents lblCopyStatus As System.Windows.Forms.Label
    Friend WithEvents lblCountStatus As System.Windows.Forms.Label
    Friend WithEvents lblCleanupStatus As System.Windows.Forms.Label
    Friend WithEvents lblErrorStatus As System.Windows.Forms.Label
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents ctxTray As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ShowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents QuitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ForceQuitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabJobSettings As System.Windows.Forms.TabPage
    Friend WithEvents TabFilter As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label

    Private Const ProgName As String = "yCopy2"
    Private RunOnExit As String
    Private Hidden As Boolean = True
    Private lblStatus() As System.Windows.Forms.Label
    Private cFile As Lorbeto.clsFile = New Lorbeto.clsFile(SJVars.clsShared.cLog)
    Private cJob As SJCopy.clsJob
    Private QuietRunning As Boolean
    Private CurrentSourceFolder As String = ""
    Private TotalFolderCount As Integer
    Private TotalFileCount As Integer
    Private CountDone As Boolean
    Private CleanupRunning As Boolean
    Private CopyRunning As Boolean
    Private CountRunning As Boolean
    Private Running As Boolean
    Private StopRunning As Boolean
    Private StartTime As Single
    Private ExitAfterRun As Boolean
    Private SettingsFile As String
    Private SuppressChange As Boolean = True
    Private List(4) As System.Windows.Forms.ListBox
    Private FirstLines(4) As Collection
    Private OtherLines(4) As Collection
    Private MaxListItems(4) As Integer
    Private mvarCopyFileSize As Long
    Private mvarCopyFileProgress As Long

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub
End Class
