' Menu, tray-icon, button and updater-event handlers for the main form, together with the code
' that moves a job's settings between the form's controls and cJob. FormToData reads the controls
' into cJob, and it must run before a job is saved or used. DataToForm does the reverse after
' LoadJob has parsed a job file. Copy completion is reported from shared flags (CopyRunning,
' StopRunning, CountRunning, CleanupRunning) and StartTime, which other code sets. Most handlers
' catch their exceptions and pass them to cLog.AddAction, so failures are logged and not shown to
' the user.
Imports System.Windows.Forms.Application
Imports System.IO
Imports Lorbeto

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Primary functions"

    ''' <summary>
    ''' Takes a single string message, which is the same shape as UpdateErrorText.
    ''' </summary>
    Public Delegate Sub UpdateErrorTextHandler(ByVal message As String)

    ''' <summary>
    ''' Values run from 0 without gaps because the loops over the lists run from 0 to iErrors. A
    ''' new list needs a value inside that range, or a new loop bound.
    ''' </summary>
    Private Enum eListIndex As Integer
        iCount = 0
        iClean = 1
        iCopy = 2
        iErrors = 3
    End Enum

#End Region

#Region "Menu items common to both forms"

    ''' <summary>
    ''' Clicking the status button while it shows this prompt runs tsbStatus_Click, which starts a
    ''' manual update check.
    ''' </summary>
    Private Sub Updater_NewVersionAvailable(ByVal VersionString As String) Handles Updater.NewVersionAvailable
        tsbStatus.Text = VersionString & " is available. Click here for details."
    End Sub
    ''' <summary>
    ''' Only writes to the log; the status text keeps whatever the updater last reported.
    ''' </summary>
    Public Sub Updater_Finished() Handles Updater.Finished
        SJVars.clsShared.cLog.LogEvent("Updater has finished.", False)
    End Sub

    ''' <summary>
    ''' Each progress message overwrites the status text, including any new-version prompt that was
    ''' shown there.
    ''' </summary>
    Public Sub Updater_Status(ByVal Message As String) Handles Updater.Status
        tsbStatus.Text = Message
    End Sub

    ''' <summary>
    ''' Nothing is launched here; only the full path is kept in RunOnExit. For example, folder
    ''' "C:\Temp" and file "setup.exe" give "C:\Temp\setup.exe".
    ''' </summary>
    Public Sub Updater_InstallFile(ByVal SaveToFolder As String, ByVal UpdateFilename As String) Handles Updater.InstallFile
        RunOnExit = Path.Combine(SaveToFolder, UpdateFilename)
    End Sub


    ''' <summary>
    ''' Uses the same arguments as the Check for update menu item: not automatic and not beta.
    ''' </summary>
    Private Sub tsbStatus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbStatus.Click
        CheckForUpdate(False, False)
    End Sub

    Private Sub TimerUpdate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerUpdate.Tick
        ' is the timer part of the update process or a periodic check to see if we should do the weekly update?
        If (Running) Then Exit Sub
        ' The timer is switched off before the updater is asked anything, so each tick that gets
        ' past Running can start at most one check. Even when no check is due, this handler leaves
        ' the timer off.
        TimerUpdate.Enabled = False
        If (Updater.NoAutoCheck()) Then Exit Sub ' means no automatic updates
        ' DoCheckNow decides whether a check is due; the first argument True marks this check as
        ' automatic.
        If (Updater.DoCheckNow()) Then
            CheckForUpdate(True, False)
        End If
    End Sub

    ''' <summary>
    ''' Settings are written to SettingsFile only when the dialog closes with OK.
    ''' </summary>
    Private Sub CacheSettingsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CacheSettingsToolStripMenuItem.Click
        Try
            Dim frmSettings As New frmSettings()
            If frmSettings.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                SJVars.clsShared.cSettings.SaveSettings(SettingsFile)
            End If
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Pending actions are flushed to the log first, so the opened file includes everything up to
    ''' this click.
    ''' </summary>
    Private Sub ViewLogToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            SJVars.clsShared.cLog.WriteActionsToLog()
            cFile.RunFile(SJVars.clsShared.cLog.CurrentLogFilename())
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Try
            ' Show is non-modal, so the main form stays usable while the About window is open; the
            ' form is given the shared log.
            Dim frm As New frmAbout(SJVars.clsShared.cLog)
            frm.Show()
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub


    Private Sub WhyFreeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles WhyFreeToolStripMenuItem.Click
        SJVars.clsShared.cWWW.ShowWhyFree()
    End Sub

    Private Sub YCopy2HomePageToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles YCopy2HomePageToolStripMenuItem.Click
        SJVars.clsShared.cWWW.VisitLorbetoCom("yCopy2.html")
    End Sub

    ''' <summary>
    ''' Shares its exit path with the tray menu's Quit item.
    ''' </summary>
    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        ExitProgram()
    End Sub

#End Region

#Region "Form-specific functions"

    ''' <summary>
    ''' Because CopyRunning is cleared here, a later FinishedCopy reports the copy as stopped or
    ''' failed instead of complete.
    ''' </summary>
    Private Sub cCopyFolder_CopyStopped() Handles cCopyFolder.CopyStopped
        CopyRunning = False
    End Sub

    Private Sub listCopy_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub grpSettings_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cmdPickDest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPickDest.Click
        Dim strPath As String
        ' The current destination is the picker's starting folder. An empty result means the
        ' picker was cancelled, and the text box is left as it was.
        strPath = SJVars.clsShared.cFileSel.GetPath(txtDest.Text, "Select the destination folder", True)
        If strPath = "" Then Exit Sub
        txtDest.Text = strPath
    End Sub

    Private Sub cmdPickSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPickSource.Click

        Dim strPath As String
        ' Unlike the destination picker, this one starts with no folder selected.
        strPath = SJVars.clsShared.cFileSel.GetPath("", "Select a source folder to add", True)
        If strPath = "" Then Exit Sub
        ' Sources are kept one per line, so every picked folder is appended with its own line
        ' break rather than replacing the text; a typed or loaded last line gets its break first.
        If txtSource.Text <> "" And Not txtSource.Text.EndsWith(vbLf) Then txtSource.Text &= vbCrLf
        ' For example, text "C:\A" first becomes "C:\A" plus CRLF, then picking "C:\B" gives
        ' "C:\A", CRLF, "C:\B", CRLF.
        txtSource.Text = txtSource.Text & strPath & vbCrLf
    End Sub

    ''' <summary>
    ''' The message depends on the flags. CopyRunning still True means normal completion; otherwise
    ''' StopRunning separates a user stop from a failure.
    ''' </summary>
    Private Sub cCopyFolder_FinishedCopy() Handles cCopyFolder.FinishedCopy
        Try
            If (CopyRunning) Then
                Dim nTime, nMin, nSec As Integer
                ' finish time
                nTime = Fix(Microsoft.VisualBasic.Timer - StartTime)
                nMin = nTime \ 60
                nSec = nTime - (nMin * 60)
                ' In sync mode, cleanup deletes files and folders as well, so those counts are
                ' added to the summary.
                If cJob.Sync Then
                    AddToStatusAndList(eListIndex.iCopy, "Copy complete in " & nMin & "m " & nSec & "s. Files copied: " & cCopyFolder.ReadTotalFilesCopied() & ". Files erased: " & cCleanup.ReadProcessedFileCount() & ". Folders erased: " & cCleanup.ReadProcessedFolderCount())
                Else
                    AddToStatusAndList(eListIndex.iCopy, "Copy complete in " & nMin & "m " & nSec & "s. Files copied: " & cCopyFolder.ReadTotalFilesCopied())
                End If
                CopyRunning = False
            Else
                ' Only the user-stop path calls StopEverything; a failed copy just reports.
                If StopRunning Then
                    AddToStatusAndList(eListIndex.iCopy, "Copy stopped.")
                    StopEverything()
                Else
                    AddToStatusAndList(eListIndex.iCopy, "Copy failed.")
                End If
            End If
            ' The counter is stopped only when cleanup is also idle, so a cleanup that is still
            ' running keeps the count going.
            If CountRunning And (Not CleanupRunning) Then cCounter.StopFill()
        Catch ex As System.Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub HelpFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpFileToolStripMenuItem.Click
        Try
            ' Any exception from the help viewer is dropped without being logged.
            SJVars.clsShared.cHelp.ShowHelp()
        Catch ex As System.Exception
        End Try
    End Sub

    Private Sub HintsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HintsToolStripMenuItem.Click
        ' Shows text only; it does not check any folder for the marker file.
        MsgBox("Create a file 'NoBackup.ycp' inside any source folders you don't want copied. (Warning - matching folders will be deleted from the destination on Sync. Also note: this is a recursive filter.)")
    End Sub

    ''' <summary>
    ''' Flushes the log before opening it, in the same order as ViewLogToolStripMenuItem_Click.
    ''' </summary>
    Private Sub ViewLogFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewLogFileToolStripMenuItem.Click
        Try
            SJVars.clsShared.cLog.WriteActionsToLog()
            cFile.RunFile(SJVars.clsShared.cLog.CurrentLogFilename())
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub CheckForUpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForUpdateToolStripMenuItem.Click
        CheckForUpdate(False, False)
    End Sub

    Private Sub CheckForBetaUpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForBetaUpdateToolStripMenuItem.Click
        ' The second argument True selects the beta channel; the first False marks the check as
        ' manual.
        CheckForUpdate(False, True)
    End Sub

    ''' <summary>
    ''' Raises Maximum instead of clamping, so a count past the first estimate still fills the bar.
    ''' For example, with Maximum 100 and Current 130, Maximum becomes 130 and the bar shows full. A
    ''' value below Minimum throws and is logged.
    ''' </summary>
    Private Sub UpdateProgress(ByRef PB As ProgressBar, ByVal Current As Integer)
        Try
            If Current > PB.Maximum Then
                PB.Maximum = Current
            End If
            PB.Value = Current
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Each property is set in its own Try, so one rejected value does not stop the others being
    ''' set. A negative Min falls back to 0 and a negative Max falls back to 1.
    ''' </summary>
    Private Sub SetupProgress(ByRef PB As ProgressBar, ByVal Min As Integer, ByVal Max As Integer)
        Try
            PB.Minimum = Min
        Catch exMin As Exception
            PB.Minimum = 0
        End Try
        Try
            PB.Maximum = Max
        Catch exMax As Exception
            PB.Maximum = 1
        End Try
        ' When Min is above 0, a Value of 0 is outside the range; that throw is also swallowed,
        ' leaving Value unchanged.
        Try
            PB.Value = 0
        Catch ex As Exception
            ' seems to throw an exception if orig value is 0
        End Try
    End Sub

    Private Sub cmdDoCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDoCount.Click
        Try
            ' Refuses to start a second count while one is running.
            If (CountRunning) Then Exit Sub

            ' The source text is handed to the job before the blank check, so cJob holds even an
            ' empty source list.
            cJob.SetSource(txtSource.Text)

            If (txtSource.Text.Trim() = "") Then Exit Sub

            DoCount()


        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub


    Private Sub pbOverallCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TabPage1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage1.Click

    End Sub

    Private Sub SaveJobToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveJobToolStripMenuItem.Click
        Try
            Dim strFilename As String
            ' The dialog opens in the last folder a job was saved to or loaded from, or in My
            ' Documents the first time.
            strFilename = SJVars.clsShared.cFileSel.GetOutputFilename("Enter a filename for your job", SJVars.clsShared.cSettings.sGet("LastJobPath", SJVars.clsShared.cSpecialFolders.MyDocsFolder), "My Job.yCopy2", "*.yCopy2")
            If strFilename <> "" Then
                ' The controls are read into cJob first so that the XML written matches what the
                ' form shows now.
                FormToData()
                cFile.WriteTextFile(strFilename, cJob.DataAsXML(), False)
                ' If the write throws, this line is skipped and the remembered folder stays as it
                ' was.
                SJVars.clsShared.cSettings.sSet("LastJobPath", cFile.PathOnly(strFilename))
            End If
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub LoadJobToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadJobToolStripMenuItem.Click
        Try
            Dim strFilename As String
            strFilename = SJVars.clsShared.cFileSel.AskForFilename("Select a job file", SJVars.clsShared.cSettings.sGet("LastJobPath", SJVars.clsShared.cSpecialFolders.MyDocsFolder), "*.yCopy2")
            If strFilename <> "" Then
                LoadJob(strFilename)
                SJVars.clsShared.cSettings.sSet("LastJobPath", cFile.PathOnly(strFilename))
            End If
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' No Try of its own: a read or parse error goes to the caller's handler and skips DataToForm,
    ''' so the form keeps its previous values.
    ''' </summary>
    Private Sub LoadJob(ByVal JobFile As String)
        Dim strXML As String = ""
        cFile.ReadTextFile(JobFile, strXML)
        cJob.CreateFromXML(strXML)
        DataToForm()
    End Sub

    Private Sub FormToData()
        Try
            cJob.SetSource(txtSource.Text)
            ' The destination is trimmed and always ends with a path separator when stored.
            cJob.DestFolder = cFile.AddSlashIfMissing(txtDest.Text.Trim())
            cJob.Sync = chkSync.Checked
            If chkNewerThan.Checked Then
                ' DateValue parses the label's text. Unparsable text throws, which skips every
                ' later assignment, including SetupFilteredFolders, and the error is logged.
                cJob.AfterDate = DateValue(lblAfterDate.Text)
                cJob.FilterDate = True
            Else
                ' The OLE zero date stands for no date filter, alongside FilterDate False.
                cJob.AfterDate = DateTime.FromOADate(0)
                cJob.FilterDate = False
            End If
            cJob.OnlyCopyNewer = chkOnlyNewer.Checked
            cJob.IgnoreNoBackupYCP = chkOverrideNoBackup.Checked
            ' Reset first so that either exclude-folders checkbox can turn the flag on; if both
            ' are unchecked it stays False.
            cJob.FilterExcludeFolders = False
            If chkExcludeFolderInFile.Checked Then
                cJob.FilterExcludeFolders = True
                cJob.ExcludeFoldersFile = txtExcludeFolderFile.Text
            Else
                cJob.ExcludeFoldersFile = ""
            End If
            If chkExcludeFolders.Checked Then
                cJob.FilterExcludeFolders = True
                cJob.ExcludeFoldersString = txtExcludeFolders.Text
            Else
                cJob.ExcludeFoldersString = ""
            End If
            cJob.FilterIncludeExt = chkIncludeExt.Checked
            If cJob.FilterIncludeExt Then
                cJob.IncludeExt = txtExtensions.Text.Trim()
            Else
                cJob.IncludeExt = ""
            End If
            cJob.FilterExcludeExt = chkExcludeExt.Checked
            If cJob.FilterExcludeExt Then
                cJob.ExcludeExt = txtExcludeExt.Text.Trim()
            Else
                cJob.ExcludeExt = ""
            End If


            ' The primary folder is kept only while the differential option is checked; otherwise
            ' it is cleared.
            If chkDifferential.Checked Then
                cJob.Differential = True
                cJob.DifferentialPrimaryFolder = txtDifferentialPrimary.Text
            Else
                cJob.Differential = False
                cJob.DifferentialPrimaryFolder = ""
            End If


            cJob.DoCount = chkCountSource.Checked
            cJob.SetupFilteredFolders() ' must be done every time after changing filters above.
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub DataToForm()
        Try
            ' The raw joined source text is shown, not a parsed form, so saving and reloading
            ' keeps the user's lines.
            txtSource.Text = cJob.JoinedSourceRaw.Trim()
            txtDest.Text = cJob.UnparsedDestFolder.Trim()
            chkNewerThan.Checked = cJob.FilterDate
            If cJob.FilterDate Then
                ' The Date is converted to text implicitly using the current culture, which is the
                ' format FormToData's DateValue reads back.
                lblAfterDate.Text = cJob.AfterDate
            Else
                lblAfterDate.Text = ""
            End If
            chkOnlyNewer.Checked = cJob.OnlyCopyNewer
            chkOverrideNoBackup.Checked = cJob.IgnoreNoBackupYCP
            chkCountSource.Checked = cJob.DoCount

            txtExcludeFolderFile.Text = cJob.ExcludeFoldersFile.Trim()
            ' The two exclude-folder checkboxes are set from whether their text is non-empty. This
            ' is needed because the job keeps a single FilterExcludeFolders flag for both of them.
            If txtExcludeFolderFile.Text <> "" Then
                chkExcludeFolderInFile.Checked = True
            Else
                chkExcludeFolderInFile.Checked = False
            End If
            txtExcludeFolders.Text = cJob.ExcludeFoldersString.Trim()
            If txtExcludeFolders.Text <> "" Then
                chkExcludeFolders.Checked = True
            Else
                chkExcludeFolders.Checked = False
            End If
            chkIncludeExt.Checked = cJob.FilterIncludeExt
            If cJob.FilterIncludeExt Then
                txtExtensions.Text = cJob.IncludeExt
            Else
                txtExtensions.Text = ""
            End If
            chkExcludeExt.Checked = cJob.FilterExcludeExt
            If cJob.FilterExcludeExt Then
                txtExcludeExt.Text = cJob.ExcludeExt
            Else
                txtExcludeExt.Text = ""
            End If

            chkDifferential.Checked = cJob.Differential
            If cJob.Differential Then
                txtDifferentialPrimary.Text = cJob.DifferentialPrimaryFolder
            Else
                txtDifferentialPrimary.Text = ""
            End If

            chkSync.Checked = cJob.Sync
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub chkOnlyNewer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOnlyNewer.CheckedChanged, chkSync.CheckedChanged

    End Sub

    Private Sub TabCopyProgress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabCopyProgress.Click

    End Sub

    Private Sub NotifyIcon1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseClick
        ' Only the left button toggles the window; other buttons do nothing here.
        If e.Button = MouseButtons.Left Then ShowOrHideMe()
    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick

    End Sub

    Private Sub ShowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowToolStripMenuItem.Click
        ' Hidden is forced to True so that ShowOrHideMe always takes the show branch, even if the
        ' form is already visible.
        Hidden = True
        ShowOrHideMe()
    End Sub

    Private Sub ShowOrHideMe()
        ' show if hidden, hide if not hidden
        If Hidden Then
            ' Layout is held while WindowState and the saved window settings are applied, and
            ' released afterwards.
            Me.SuspendLayout() ' we're changing WindowState here
            If WindowState <> FormWindowState.Normal Then

                WindowState = FormWindowState.Normal
                ' Leaving the minimized or maximized state restores the saved size and position
                ' for "Main".
                SJVars.clsShared.cSettings.ReadWindowSettings("Main", Me, True)


            End If
            If Not Me.Visible Then Me.Show()
            ' Lets pending window messages run before layout resumes and the form is brought
            ' forward.
            SJVars.clsShared.cDelay.DoEvents()
            Me.ResumeLayout()
            Me.BringToFront()
            ' Setting TopMost on and then off lifts the window above the others without leaving it
            ' pinned there.
            Me.TopMost = True
            Me.TopMost = False

            Hidden = False
            ' The list line limits are recomputed because showing the form can change the list
            ' sizes.
            SetupListLines()

        Else
            Me.Hide()
            Hidden = True
        End If
    End Sub

    Private Sub SetupListLines()
        ' Covers indexes 0 to 3, one for each of the four lists in eListIndex.
        For nLoop As Integer = 0 To eListIndex.iErrors
            SetMaxListLines(nLoop)
        Next
    End Sub

    Private Sub chkIncludeExt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIncludeExt.CheckedChanged

    End Sub

    Private Sub QuitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitToolStripMenuItem.Click
        ExitProgram()
    End Sub

    Private Sub UpdateErrorText(ByVal strError As String)
        Try
            ' Any failure to set the label is dropped without being logged.
            lblLatestError.Text = strError
        Catch ex As System.Exception
        End Try
    End Sub

    Private Sub listClean_ClientSizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles listClean.ClientSizeChanged

        ' A size change in listClean recomputes the limits for all four lists, not only this one.
        SetupListLines()

    End Sub

    Private Sub ForceQuitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ForceQuitToolStripMenuItem.Click
        Try
            ' Settings are saved first because End stops the process immediately, without going
            ' through ExitProgram.
            SJVars.clsShared.cSettings.SaveSettings(SettingsFile)
            ' As in ExitProgram, the tray icon goes first: under Mono a docked icon keeps End from
            ' ending the process.
            Me.NotifyIcon1.Visible = False
            Me.Hide()
        Catch ex As System.Exception
        End Try
        End
    End Sub

    Private Sub cmdPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPause.Click
        Try
            If (CountRunning) Then
                ' The count is stopped, not paused, so pressing Resume later does not restart it.
                cCounter.StopFill() ' sets the stop flag for the process
            End If

        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
        Try
            ' Each component is toggled in its own Try, so a failure in one does not keep the
            ' others from pausing or resuming.
            cCleanup.PauseUnpause()
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
        Try
            cCopyFolder.PauseUnpause()
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
        ' The button label follows the copy's pause state only; with no copy it stays as it is.
        If cCopyFolder Is Nothing Then Exit Sub
        ' The caption follows the copy's state after the toggle; for example, a running copy that
        ' is now paused shows "Resume".
        If cCopyFolder.Paused Then
            cmdPause.Text = "Resume"
        Else
            cmdPause.Text = "Pause"
        End If

    End Sub

    Private Sub txtSource_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtSource.DragDrop
        ' Only file-drop data is handled; other dropped formats are ignored.
        If e.Data.GetDataPresent(DataFormats.FileDrop, False) Then
            Dim Files() As String = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
            Dim strText As String
            For Each strFile As String In Files
                ' Every dropped path gets a line break on both sides. The cleanup below runs after
                ' each file, not once at the end, and its result is written back to the text box.
                txtSource.Text = txtSource.Text & vbCrLf & strFile & vbCrLf
                strText = SJVars.clsShared.cText.RemoveDblCRLF(txtSource.Text)
                SJVars.clsShared.cText.RemoveCRLFFromEnd(strText)
                SJVars.clsShared.cText.RemoveCRLFFromStart(strText)
                txtSource.Text = strText
            Next
        End If
    End Sub

    Private Sub txtSource_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtSource.DragEnter
        ' Only file drops get the Copy effect; for anything else Effect is left unchanged.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub txtSource_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSource.TextChanged

    End Sub

#End Region


End Class
