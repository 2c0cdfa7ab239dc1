Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Public WithEvents chkOnlyNewer As System.Windows.Forms.CheckBox
    Public WithEvents chkOverrideNoBackup As System.Windows.Forms.CheckBox
    Public WithEvents txtExcludeExt As System.Windows.Forms.TextBox
    Public WithEvents chkIncludeExt As System.Windows.Forms.CheckBox
    Public WithEvents chkCountSource As System.Windows.Forms.CheckBox
    Public WithEvents chkExcludeFolders As System.Windows.Forms.CheckBox
    Public WithEvents chkExcludeFolderInFile As System.Windows.Forms.CheckBox
    Public WithEvents chkExcludeExt As System.Windows.Forms.CheckBox
    Public WithEvents txtExcludeFolders As System.Windows.Forms.TextBox
    Public WithEvents chkExcludeFiles As System.Windows.Forms.CheckBox
    Public WithEvents txtExcludeFilePattern As System.Windows.Forms.TextBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
End Class
