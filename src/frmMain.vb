' Runs the main window of a folder copy job, with a separate path for unattended runs. On load it
' finds the settings folder, points the log there, loads settings and ties each list box to its
' slot in List; with a command line it parses that line and runs the job with no window, otherwise
' it shows a splash and then the form. A run is carried by three worker objects (counter, cleanup,
' copy) whose events add text lines to per-list collections and the status strip. TimerShowInfo
' calls UpdateLists and ShowInfo on each tick and hands over to AllFinished once a stop is asked
' for or all three running flags are False. The flags Running, StopRunning, CountRunning,
' CopyRunning and CleanupRunning are the state these methods share.
Option Strict Off
Option Explicit On
Imports SJVars.clsShared
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Public WithEvents chkDifferential As System.Windows.Forms.CheckBox
    Public WithEvents txtDifferentialPrimary As System.Windows.Forms.TextBox
    Public WithEvents chkSync As System.Windows.Forms.CheckBox
    Public WithEvents cmdPause As System.Windows.Forms.Button

    Private WithEvents Updater As Lorbeto.frmUpdater
    ''' <summary>
    ''' AllFinished sets all three workers to Nothing, which also unhooks their event handlers, so
    ''' each run needs new instances.
    ''' </summary>
    Private WithEvents cCopyFolder As SJCopy.clsXcopy
    Private WithEvents cCleanup As clsCleanup
    Private WithEvents cCounter As clsCounter

#Region "Event subs"
#Region "form events"

    ''' <summary>
    ''' Hidden is set on minimize even while SuppressChange is on; SuppressChange is cleared near
    ''' the end of frmMain_Load, and until then a resize does not recompute the list capacities.
    ''' </summary>
    Private Sub frmMain_ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ClientSizeChanged
        If Me.WindowState = FormWindowState.Minimized Then
            Hidden = True
        End If
        If SuppressChange Then Exit Sub

        SetupListLines()
    End Sub

    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Any error while hiding the tray icon on close is ignored.
            NotifyIcon1.Visible = False
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a close by the user is held back, and only while a job runs: the window is hidden
        ' and the job goes on. Other close reasons pass through.
        If e.CloseReason = CloseReason.UserClosing Then
            If Running Then
                e.Cancel = True
                Hide()
                Exit Sub
            End If
        End If
    End Sub

    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim AFindSettingsFolder As Lorbeto.clsFindSettingsFolder
        Dim strCommand As String
        Dim lngLoop As Integer
        Dim LoadForm As Lorbeto.frmSplash

        ' lblStatus is in eListIndex order: count, clean, copy, errors.
        lblStatus = New Label() {lblCountStatus, lblCleanupStatus, lblCopyStatus, lblErrorStatus}

        Try
            tsbStatus.Text = ""

            ' Command() is read again below to decide on the splash; both reads give the same
            ' text, so the splash shows only on a windowed start.
            strCommand = Microsoft.VisualBasic.Command()
            AFindSettingsFolder = New Lorbeto.clsFindSettingsFolder(cLog)

            DataPath = AFindSettingsFolder.FindSettingsFolder("settings.ini", False)
            cLog.OverrideLogFilename(System.IO.Path.Combine(DataPath, "log.txt"))
            cLog.LogEvent("yCopy started", True)

            cJob = New SJCopy.clsJob
            SettingsFile = System.IO.Path.Combine(DataPath, "settings.ini")

            ' Settings must be loaded before ReadWindowSettings can apply the saved "Main" window
            ' values to the form.
            cSettings.LoadSettings(SettingsFile)
            cSettings.ReadWindowSettings("Main", Me, True)

            LoadForm = New Lorbeto.frmSplash(My.Resources.yCopy2Splash)
            LoadForm.lblStatus.Text = "yCopy2 is loading"

            If Microsoft.VisualBasic.Command() = "" Then
                LoadForm.Show()
                Application.DoEvents()
            End If

            cLog.AddAction("Datapath: " & DataPath, "", "")

            ' The List slots must be filled before SetupListLines, because SetMaxListLines takes
            ' the box from List and leaves the cap unchanged when the slot is Nothing.
            List(eListIndex.iCount) = listCount
            List(eListIndex.iCopy) = listCopy
            List(eListIndex.iErrors) = listErrors
            List(eListIndex.iClean) = listClean

            SetupListLines()

            ' This loop, like the others over 0 To iErrors, takes iErrors as the highest list
            ' index; each list gets its own FirstLines and OtherLines collection.
            For lngLoop = 0 To eListIndex.iErrors
                FirstLines(lngLoop) = New Collection
                OtherLines(lngLoop) = New Collection
            Next lngLoop

            SuppressChange = False

            NotifyIcon1.Visible = True

            ' The unattended path never shows the splash, creates no updater and does not start
            ' TimerUpdate. ExitAfterRun makes AllFinished write the errors and end the program
            ' once the job is done.
            If strCommand <> "" Then
                QuietRunning = True
                cLog.AddAction("Command String: " & strCommand, "", "")
                cLog.WriteActionsToLog()
                ParseCommandLine(strCommand)
                ExitAfterRun = True
                Me.ShowInTaskbar = False
                ' As in the windowed start, the state is set so that the saved place read above
                ' is kept.
                Me.WindowState = FormWindowState.Normal
                DoRun()
                Exit Sub
            Else
                ' On a windowed start the splash stays up for 0.75 s after "loaded". StartPosition
                ' is then set to CenterScreen, after which the saved window settings are read a
                ' second time.
                Updater = New Lorbeto.frmUpdater(cSettings, cLog)
                TimerUpdate.Enabled = True
                LoadForm.lblStatus.Text = "yCopy2 loaded"
                Application.DoEvents()
                cDelay.Delay(0.75)
                LoadForm.Hide()
                Me.StartPosition = FormStartPosition.CenterScreen
                Me.WindowState = FormWindowState.Normal
                cSettings.ReadWindowSettings("Main", Me, True)
                Hidden = False
                Show()

                cDelay.DoEventsForced()
            End If
        Catch ex As System.Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' The error list gets a fixed cap; every other list gets its box height divided by the
    ''' measured line height, with a floor of 4. CInt rounds rather than truncates: height 150 with
    ''' line height 13 gives 11.54, so 12 lines, and height 40 gives 3.08, so 3, which is raised to
    ''' 4. A line height of 0 makes the division infinite, CInt then throws, and the inner handler
    ''' swallows it.
    ''' </summary>
    Private Sub SetMaxListLines(ByVal ListIndex As eListIndex)
        'Purpose    : Find how many lines can fit in a listbox
        'Inputs     : Listindex, index of listbox to check
        'Outputs    : Saves count
        Dim LineHeight As Integer
        Dim ListBox As ListBox

        Try
            If ListIndex = eListIndex.iErrors Then
                MaxListItems(ListIndex) = 5000 '(we cldn't use &HFFFF, because it fails gracefully)
            Else
                ListBox = List(ListIndex)
                Try
                    Using bm As New Bitmap(100, 100), gr As Graphics = Graphics.FromImage(bm)

                        Try
                            If ListBox Is Nothing Then Exit Sub
                            ' The height of one text line is measured on a sample string in the
                            ' list's font. The bitmap only supplies a Graphics to measure with. A
                            ' measuring failure is swallowed and leaves the earlier cap as it was.
                            LineHeight = CInt(gr.MeasureString("tj|ksltjjm", ListBox.Font).Height)
                            MaxListItems(ListIndex) = CInt(ListBox.Height / LineHeight)
                            If MaxListItems(ListIndex) < 4 Then MaxListItems(ListIndex) = 4
                        Catch ex As Exception

                        End Try
                    End Using
                Catch ex As Exception

                End Try
            End If
        Catch ex As System.Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Private Sub lblAfterDate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblAfterDate.Click
        Dim dtDate As Date
        Try
            ' An empty label is first filled with today's date so DateValue has text to parse;
            ' text that cannot be parsed in the current culture throws here and is only logged.
            If lblAfterDate.Text = "" Then lblAfterDate.Text = cDateSubs.ShortFormatDate(Now)
            dtDate = cGetDate.GetDate("Enter date", DateValue(lblAfterDate.Text))

            ' A returned date whose OLE Automation value rounds to 0, as the default Date value
            ' does, leaves the label as it was.
            If CLng(dtDate.ToOADate) <> 0 Then lblAfterDate.Text = cDateSubs.ShortFormatDate(dtDate)
        Catch ex As System.Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Private Sub TimerShowInfo_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerShowInfo.Tick
        Dim lngLoop As Integer

        ' The timer is stopped for the length of the tick so a slow tick cannot overlap the next
        ' one. It is restarted only when work goes on, also while a stop waits for the workers;
        ' after an exception it stays stopped.
        TimerShowInfo.Stop()
        Try
            ' While stopping, AllFinished returns at once as long as any worker flag is still set.
            ' Running stays True until then, so the timer keeps polling until the workers have
            ' wound down.
            If StopRunning Then
                AllFinished()
                If Running Then TimerShowInfo.Start()
                Exit Sub
            End If
            ' This is the normal end: all three workers have cleared their flags without a stop
            ' being asked for.
            If CountRunning = False And CopyRunning = False And CleanupRunning = False Then
                AllFinished()
                Exit Sub
            End If
            For lngLoop = 0 To eListIndex.iErrors
                UpdateLists(lngLoop)
            Next
            ShowInfo()
            TimerShowInfo.Start()
        Catch ex As System.Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub
#End Region

#Region "Checkbox events"
    ''' <summary>
    ''' All five checkboxes run this, but only chkNewerThan is read. While it is checked, any of
    ''' these changes resets the date to today. Mono raises only CheckedChanged when Checked is set
    ''' from code, as DataToForm does.
    ''' </summary>
    Private Sub chkNewerThan_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNewerThan.CheckStateChanged, chkNewerThan.CheckedChanged, chkExcludeFolders.CheckStateChanged, chkExcludeFolderInFile.CheckStateChanged, chkExcludeFiles.CheckStateChanged, chkDifferential.CheckStateChanged
        Try
            If chkNewerThan.Checked Then
                lblAfterDate.Visible = True
                ' Under Option Strict Off the Date is turned into text implicitly, in the current
                ' culture's default form rather than through ShortFormatDate.
                lblAfterDate.Text = Now.Date
            Else
                lblAfterDate.Visible = False
            End If
        Catch ex As System.Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub
#End Region

#Region "Button clicks"
    Private Sub cmdGo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGo.Click
        Try
            ' The same button starts a job and stops a running one. StopRunning is cleared before
            ' DoRun so the first tick does not treat the new run as stopping.
            If Running = True Then
                StopEverything()
            Else
                StopRunning = False
                DoRun()
            End If
        Catch ex As System.Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

#End Region

#End Region

#Region "functional subs"
    ''' <summary>
    ''' Locks the job and filter tabs, sets StopRunning and asks each worker to stop. Each request
    ''' has its own Try, so a failure in one still lets the others be asked. No running flag is
    ''' cleared here; the workers do that, and TimerShowInfo then completes the stop through
    ''' AllFinished.
    ''' </summary>
    Private Sub StopEverything()
        Try
            cmdGo.Enabled = False
            TabJobSettings.Enabled = False
            TabFilter.Enabled = False
            cmdGo.Text = "Stopping"

            StopRunning = True
        Catch ex As System.Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
        Try
            ' The counter is asked to stop only while CountRunning is set; cleanup and copy are
            ' asked without checking their flags.
            If CountRunning Then cCounter.StopFill()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
        Try
            cCleanup.StopNow()
        Catch ex As System.Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
        Try
            cCopyFolder.StopCopy()
        Catch ex As System.Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
        cDelay.DoEventsForced()
    End Sub

    ''' <summary>
    ''' Within this file, only the workers' DoingFolder events add to FirstLines, with one
    ''' "Scanning" or "Processing" line per folder; every other message goes to OtherLines.
    ''' </summary>
    Private Sub FirstListItem(ByVal Listindex As eListIndex, ByVal StringToAdd As String)
        Try
            FirstLines(Listindex).Add(StringToAdd)
        Catch ex As System.Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub
    Private Sub AddListItem(ByVal ListIndex As eListIndex, ByVal StringToAdd As String)
        Try
            OtherLines(ListIndex).Add(StringToAdd)
        Catch ex As System.Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' Adds the text to the list and also shows it in the status strip panel for that list; error
    ''' messages go to the general tsbStatus panel.
    ''' </summary>
    Private Sub AddToStatusAndList(ByVal Listindex As eListIndex, ByVal StringToAdd As String)
        Try
            AddListItem(Listindex, StringToAdd)
            StatusStrip1.SuspendLayout()
            Select Case Listindex
                Case eListIndex.iClean
                    tsbClean.Text = StringToAdd
                Case eListIndex.iCopy
                    tsbCopy.Text = StringToAdd
                Case eListIndex.iCount
                    tsbCount.Text = StringToAdd
                Case eListIndex.iErrors
                    tsbStatus.Text = StringToAdd
            End Select
            StatusStrip1.ResumeLayout()
        Catch ex As System.Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Private Sub cCleanup_Finished() Handles cCleanup.Finished
        ' The flag is cleared before the Try so the timer can still finish the job even if
        ' building the message fails.
        CleanupRunning = False
        Try
            If cCleanup.CleanupSuccessful Then
                ' Timer gives seconds since midnight and Fix drops the fraction: StartTime 100.4
                ' and Timer 112.9 give 12.5, shown as 12 seconds.
                AddToStatusAndList(eListIndex.iClean, "Cleanup complete in " & Fix(Microsoft.VisualBasic.Timer - StartTime) & " seconds.")
            Else
                AddToStatusAndList(eListIndex.iClean, "Cleanup failed.")
            End If
        Catch ex As System.Exception

        End Try
        Try
            ' When cleanup ends while the count still runs and no copy is running, the counter is
            ' told to stop.
            If CountRunning And CopyRunning = False Then cCounter.StopFill()
        Catch ex As System.Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Private Sub cCleanup_Progress(ByVal ProgressString As String) Handles cCleanup.Progress
        AddListItem(eListIndex.iClean, ProgressString)
    End Sub

    Private Sub cCopyFolder_CopyProgress(ByVal AmountCopied As Long, ByVal FileSize As Long) Handles cCopyFolder.CopyProgress
        ' These handlers only record the byte counts for the current file; they add no list lines.
        mvarCopyFileProgress = AmountCopied
        mvarCopyFileSize = FileSize
    End Sub

    Private Sub cCopyFolder_Progress(ByVal ProgressString As String) Handles cCopyFolder.Progress
        AddListItem(eListIndex.iCopy, ProgressString)
    End Sub

    Private Sub cCleanup_ErrorRpt(ByVal ErrorRptString As String) Handles cCleanup.ErrorRpt
        AddListItem(eListIndex.iClean, ErrorRptString)
        AddErrorItem("Cleanup", ErrorRptString)
    End Sub

    ''' <summary>
    ''' A copy error adds two lines, the report and the exception message, to both the copy list and
    ''' the error list.
    ''' </summary>
    Private Sub cCopyFolder_ErrorRpt(ByVal ErrorRptString As String, ByVal Ex As Exception) Handles cCopyFolder.ErrorRpt
        AddListItem(eListIndex.iCopy, ErrorRptString)
        AddListItem(eListIndex.iCopy, Ex.Message)
        AddErrorItem("Copy", ErrorRptString)
        AddErrorItem("Copy", Ex.Message)
    End Sub

    Private Sub cCleanup_DoingFolder(ByVal Folder As String) Handles cCleanup.DoingFolder
        FirstListItem(eListIndex.iClean, "Scanning " & Folder)
    End Sub

    Private Sub cCopyFolder_DoingFolder(ByVal Folder As String) Handles cCopyFolder.DoingFolder
        FirstListItem(eListIndex.iCopy, "Processing " & Folder)
    End Sub

    Private Sub DoCleanup()
        Try
            AddToStatusAndList(eListIndex.iClean, "Cleaning stale files")
            ' This overwrites the status text just set by AddToStatusAndList, so the list shows
            ' "Cleaning stale files" while the strip shows "Clearing out stale files".
            tsbClean.Text = "Clearing out stale files"

            cDelay.DoEvents()
            ' The flag is set before DoCleanup starts, so a tick can never see every worker idle
            ' before cleanup has begun.
            CleanupRunning = True

            cCleanup.DoCleanup(cJob)
        Catch ex As System.Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Private Sub DoCopy()
        'Purpose    : DoCopy routine
        'Inputs     : None
        'Outputs    : None
        Dim lngLoop As Integer

        Try
            SetupListLines()
            ' Sources are numbered from 1 to SourceCount, and each destination is looked up by its
            ' parsed source string. One status line is added per source before the copy starts.
            For lngLoop = 1 To cJob.SourceCount
                AddToStatusAndList(eListIndex.iCopy, "Copying " & cJob.ParsedSource(lngLoop) & " to " & cJob.ParsedDest(cJob.ParsedSource(lngLoop)))
            Next
            CopyRunning = True

            cCopyFolder.StartCopy(cJob)
        Catch ex As System.Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Private Sub AllFinished()
        'Purpose    : Repeatly called routine to see if we're done keep running or quit
        'Outputs    : None
        Dim lngLoop As Integer

        ' Until every worker flag is clear this returns without doing anything, so it can be
        ' called on every tick.
        If CountRunning = True Then Exit Sub
        If CopyRunning = True Then Exit Sub
        If CleanupRunning = True Then Exit Sub

        Try
            For lngLoop = 0 To eListIndex.iErrors
                UpdateLists(lngLoop)
            Next
            PBCacheFiles.Value = 0
            PBCacheMem.Value = 0
            PBCopyProgress.Value = 0
            SetupProgress(pbOverallCopy, 0, 1)
            SetupProgress(PBCacheFiles, 0, 1)
            SetupProgress(PBCacheMem, 0, 1)
            SetupProgress(PBCopyProgress, 0, 1)
            TimerShowInfo.Stop()
            ShowInfo()
            ' Releasing the workers here unhooks their events; together with Running = False and
            ' StopRunning = True below, this leaves the form ready for cmdGo to start a new run.
            cCopyFolder = Nothing
            cCleanup = Nothing
            cCounter = Nothing
            cSubs.NormalMouse()
            cmdGo.Text = "Go"
            cmdGo.Enabled = True
            TabJobSettings.Enabled = True
            TabFilter.Enabled = True
            Running = False
            StopRunning = True
            cmdDoCount.Enabled = False
            For lngLoop = 0 To eListIndex.iErrors
                ' This relies on lblStatus being in the same eListIndex order as the lists.
                lblStatus(lngLoop).Text = ""
            Next
            PBCopyProgress.Value = 0
            Application.DoEvents()
            cLog.AddAction("Job completed", "", "")
            ' Only an unattended run ends the program here, after its errors have been written.
            If ExitAfterRun Then
                WriteErrors()
                ExitProgram()
            End If
        Catch ex As System.Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub
#End Region
End Class
