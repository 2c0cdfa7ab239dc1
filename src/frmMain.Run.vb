' Runs a copy job from the main form and reports its progress. DoRun reads the form with
' FormToData and checks the folders. It then clears old results, creates new cleanup and copy
' objects and records StartTime. After starting the 250 ms info timer it runs DoCleanup (sync jobs
' only), DoCount (if enabled) and DoCopy, skipping the later steps once StopRunning is set, and
' always ends with AllFinished. ShowInfo reads shared state (CountDone, TotalFileCount, StartTime,
' the copy object's counts and cache figures, mvarCopyFileProgress and mvarCopyFileSize) to draw
' free space, a smoothed time-remaining estimate and the progress bars, while the counter's events
' fill TotalFileCount and CountDone. ParseCommandLine fills the form's controls by cutting known
' switches out of the command string one by one and splitting what is left into source and
' destination.
#Region " Imports "

Imports SJVars.clsShared

#End Region

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    '===========================================================================================
    Private Sub ShowInfo()
        '===========================================================================================
        Static AveRemTime As Integer
        ' Elapsed is only set when the count is done, so the time estimate below is never made
        ' before then.
        Dim Elapsed As Double
        Dim DriveLetter As String
        Dim Space As Decimal
        Dim EstRem As String

        Try

            EstRem = ""

            Me.StatusStrip1.SuspendLayout()

            ' Time Remaining
            If CountDone Then
                ' Elapsed is in seconds since DoRun set StartTime, which happens before cleanup
                ' and counting, so time spent there also counts toward the estimate.
                Elapsed = Microsoft.VisualBasic.Timer - StartTime
                ' AveRemTime is Static, so it survives from one run to the next. It is cleared
                ' during the first two seconds after StartTime, and until the count is done, so an
                ' old estimate is not blended into a new run.
                If Elapsed < 2 Then
                    AveRemTime = 0
                End If
                ' Show free space
                If InStr(txtDest.Text, "\\") > 0 Then
                    tssSpace.Text = "Free Space: N/A"
                Else
                    ' A relative destination with ".\" takes its drive from the current directory
                    ' instead of from the typed text.
                    If InStr(txtDest.Text, ".\") > 0 Then
                        DriveLetter = cFile.DriveOnly(CurDir)
                    Else
                        DriveLetter = cFile.DriveOnly(txtDest.Text)
                    End If
                    ' The thresholds below treat this value as kilobytes.
                    Space = cFile.DiskFree(DriveLetter & ":\")
                    tssSpace.ForeColor = Color.Green
                    Try
                        ' Worked values: 5,120,000 shows "5.00 gb", 51,200 shows "50.00 mb", and
                        ' 800 shows "800.00 kb" in red. A value of 1,010 falls in the middle band
                        ' and shows "0.99 mb".
                        If Space > 1024000 Then
                            Space = Space / 1024000
                            tssSpace.Text = "Free Space: " & Format(Space, "#,##0.00") & " gb (" & DriveLetter & ":\)"
                        ElseIf Space > 1000 Then
                            Space = Space / 1024
                            tssSpace.Text = "Free Space: " & Format(Space, "#,##0.00") & " mb (" & DriveLetter & ":\)"
                        Else
                            tssSpace.Text = "Free Space: " & Format(Space, "#,##0.00") & " kb (" & DriveLetter & ":\)"
                            ' Only the smallest band turns red. The colour was reset to green
                            ' above, so it recovers once more space is free.
                            tssSpace.ForeColor = Color.Red
                        End If
                    Catch ex As Exception
                        cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    End Try
                End If

                ' The label is set here but not cleared here; ClearInfo blanks it at the start of
                ' a run.
                If CleanupRunning Then
                    tsbClean.Text = "Cleaning up"
                End If

                If CopyRunning Then
                    Try
                        ' Both counts must be above zero, so no estimate or overall-bar update is
                        ' made until a total exists and at least one file is copied.
                        If (TotalFileCount > 0) And (cCopyFolder.FileCount > 0) Then
                            Dim FilePercent As Double, RemTime As Double
                            FilePercent = cCopyFolder.FileCount / TotalFileCount
                            If FilePercent > 0.01 Then
                                'Estimated remaining seconds
                                RemTime = (Elapsed / FilePercent) - Elapsed
                                If AveRemTime > 0 Then
                                    ' The new estimate is weighted 1/4 against 3/4 for the
                                    ' previous one. For example, a new 120 with a previous 200
                                    ' gives (120 + 600) / 4 = 180.
                                    RemTime = (RemTime + 3 * AveRemTime) / 4
                                End If
                                ' The floor of 1 keeps AveRemTime above zero, so smoothing stays on
                                ' for the next tick.
                                If RemTime < 1 Then
                                    RemTime = 1
                                End If
                                AveRemTime = CInt(RemTime)
                                ' Between 1% and 5% done, the estimate is only built up in
                                ' AveRemTime and not shown. Below 1% nothing is estimated.
                                If FilePercent > 0.05 Then
                                    ' Fix truncates the value: 180 s shows "Approx 3 minutes",
                                    ' while 119.7 s shows "Approx 119 seconds".
                                    If RemTime > 120 Then
                                        EstRem = "Approx " & Fix(RemTime / 60) & " minutes remaining."
                                    Else
                                        EstRem = "Approx " & Fix(RemTime) & " seconds remaining."
                                    End If
                                Else
                                    EstRem = "Estimating time left"
                                End If
                            End If
                            ' The per-file bar is reset here, and the file-progress section
                            ' further down sets it again in the same call.
                            Me.PBCopyProgress.Value = 0
                            Me.SetupProgress(pbOverallCopy, 1, TotalFileCount)
                            Me.UpdateProgress(pbOverallCopy, cCopyFolder.FileCount)
                            ' Trim drops the trailing space when EstRem is still empty.
                            tsbCopy.Text = Trim(cCopyFolder.FileCount & " of " & TotalFileCount & " files done. " & EstRem)
                        End If
                    Catch ex As Exception
                        cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    End Try
                End If
            Else
                ' Clearing the estimate while no count is done keeps a stale average from carrying
                ' into the next estimate.
                AveRemTime = 0
            End If

            ' Cache
            Try
                ' # of files in cache
                Me.PBCacheFiles.Maximum = cMath.SetToMax(cCopyFolder.ReadMaxCount, cCopyFolder.ReadLoadedCount) + 1
                ' Any failure while setting these bars is dropped silently by the empty Catch, so
                ' a bad figure only leaves the bar unchanged.
                Me.PBCacheFiles.Value = cCopyFolder.ReadLoadedCount
            Catch ex As Exception
            End Try

            Try
                ' Kb in cache
                Me.PBCacheMem.Maximum = cMath.SetToMax(cCopyFolder.ReadMaxCache, cCopyFolder.ReadCacheUse) + 1
                ' A ProgressBar throws when given a value outside Minimum..Maximum, so an
                ' out-of-range cache figure is skipped and the bar keeps its last value.
                If (cCopyFolder.ReadCacheUse >= PBCacheMem.Minimum) And (cCopyFolder.ReadCacheUse <= PBCacheMem.Maximum) Then
                    Me.PBCacheMem.Value = cCopyFolder.ReadCacheUse
                End If
            Catch ex As Exception
            End Try

            ' File copy progress
            If mvarCopyFileProgress > 0 Then
                ' Small files show a full bar at once. Larger sizes are scaled down by 1000 to
                ' keep the Integer range manageable: a size of 5,000,000 with progress 2,500,000
                ' gives a maximum of 5000 and a value of 2500.
                If mvarCopyFileSize <= 1000000 Then
                    Me.PBCopyProgress.Maximum = 1
                    Me.PBCopyProgress.Value = 1
                Else
                    Me.PBCopyProgress.Maximum = CInt(mvarCopyFileSize / 1000)
                    Me.PBCopyProgress.Value = CInt(mvarCopyFileProgress / 1000)
                End If
            Else
                ' With no progress reported, the bar is left empty but keeps a nonzero maximum.
                Me.PBCopyProgress.Maximum = 1
                Me.PBCopyProgress.Value = 0
            End If

            ' Resuming layout only after every label is set makes the strip redraw once per tick
            ' instead of once per change.
            Me.StatusStrip1.ResumeLayout()
            cDelay.RegularDoEvents()

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

    '===========================================================================================
    Private Sub ClearInfo()
        '===========================================================================================
        Dim Q As Integer

        ' Setting CountDone to False stops ShowInfo from estimating until the new count's
        ' CountDone event arrives.
        TotalFolderCount = 0
        TotalFileCount = 0
        CountDone = False
        Me.lblLatestError.Text = ""
        Me.tssSpace.Text = ""
        Me.tsbCount.Text = ""
        Me.tsbClean.Text = ""
        Me.tsbCopy.Text = ""
        Try
            ' The queued FirstLines and OtherLines are cleared as well as the visible lists, so
            ' UpdateLists cannot bring back text from a previous run.
            For Q = 0 To eListIndex.iErrors 'clear Q list
                Me.List(Q).Items.Clear()
                Me.FirstLines(Q).Clear()
                Me.OtherLines(Q).Clear()
                Me.lblStatus(Q).Text = ""
            Next Q
            cDelay.RegularDoEvents()

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

    '===========================================================================================
    Private Sub DoCount()
        '===========================================================================================

        CountRunning = True

        Try
            Me.tsbCount.Text = "Counting source files"
            ' The forced message pump lets the label repaint before the count starts.
            cDelay.DoEventsForced()

            ' The count button stays disabled while counting; DoRun enables it again when a run
            ' starts.
            Me.cmdDoCount.Enabled = False
            Me.TimerShowInfo.Enabled = True
            Me.TimerShowInfo.Interval = 250
            cCounter = New clsCounter
            ' When unchecked, Nothing is passed as the date filter. Otherwise the label text goes
            ' through DateValue, which throws on unreadable text; that error is caught and logged
            ' below.
            If chkNewerThan.CheckState = CheckState.Unchecked Then
                cCounter.DoCount(cJob.ParsedSources, cJob.IncludeExt, Nothing)
            Else
                cCounter.DoCount(cJob.ParsedSources, cJob.IncludeExt, DateValue(Me.lblAfterDate.Text))
            End If

        Catch ex As Exception
            cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

    ''' <summary>
    ''' Setting CountDone and the final TotalFileCount here is what lets ShowInfo begin its time
    ''' estimate and overall progress bar.
    ''' </summary>
    Public Sub cCounter_CountDone(ByVal FileCount As Integer) Handles cCounter.CountDone
        Try
            AddToStatusAndList(eListIndex.iCount, "Count done: " & FileCount & " files.")
            CountDone = True
            TotalFileCount = FileCount
            CountRunning = False

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

    '===========================================================================================
    Private Sub DoRun()
        '===========================================================================================
        Dim ErrString As String = ""
        ' BadRun collects every failed check, but ErrString keeps only the most recent message, so
        ' only the last problem found is reported.
        Dim BadRun As Boolean

        Try

            Me.tsbCount.Text = ""
            Me.TabControl1.SelectedTab = Me.TabCopyProgress
            BadRun = False
            Me.FormToData()
            ' In quiet mode a blank destination is logged and the remaining checks still run.
            ' Interactively, a message box is shown and the method returns at once.
            If Me.txtDest.Text.Trim = "" Then
                BadRun = True
                ErrString = "Destination folder is blank."
                If QuietRunning Then
                    Me.AddErrorItem("Startup", ErrString)
                Else
                    MsgBox(ErrString)
                    Exit Sub
                End If
            End If

            ' Each source is checked for existence. A later missing source overwrites the message
            ' of an earlier one.
            For Each I As String In cJob.ParsedSources
                If Not cFile.FolderExists(I) Then
                    BadRun = True
                    ErrString = "Source folder " & I & " not found."
                End If
            Next

            ' The overlap checks run only if every earlier check passed. Each source is compared
            ' with its own destination from ParsedDest.
            If Not BadRun Then
                For Each SourceString As String In cJob.ParsedSources
                    If cText.StringsEqual(SourceString, cJob.ParsedDest(SourceString)) Then
                        ErrString = "Source and destination folders are the same."
                        BadRun = True
                    End If
                    If cText.StringContains(SourceString, cJob.ParsedDest(SourceString)) Then
                        ErrString = "Destination folder is contained within the source folder."
                        BadRun = True
                    End If
                    If cText.StringContains(cJob.ParsedDest(SourceString), SourceString) Then
                        ErrString = "Source folder is contained within the destination folder."
                        BadRun = True
                    End If
                Next
            End If

            ' In quiet mode the error is only logged. With ExitAfterRun, the queued errors are
            ' moved into the list, written to a file and the form is hidden. DoEvents then lets
            ' the hide take effect, and End stops the process without the normal close path.
            If BadRun Then
                If QuietRunning Then
                    Me.AddErrorItem("Startup", ErrString)
                    If ExitAfterRun Then
                        Me.UpdateLists(eListIndex.iErrors)
                        Me.WriteErrors()
                        Me.Hide()
                        System.Windows.Forms.Application.DoEvents()
                        End
                    End If
                Else
                    MsgBox(ErrString)
                End If
            Else
                ' The run flags and button text are set before ClearInfo, and they are not among
                ' the values that ClearInfo resets.
                Running = True
                cmdGo.Text = "Stop"
                Me.cmdDoCount.Enabled = True
                tsbCopy.Text = "Beginning copy process"
                cDelay.DoEvents()

                Me.ClearInfo()
                cSubs.BusyBGmouse()

                ' New objects for each run keep counts and caches from earlier runs out of
                ' ShowInfo. The copy object is created before the timer starts because ShowInfo
                ' reads its figures on every tick.
                cCleanup = New clsCleanup
                cCopyFolder = New SJCopy.clsXcopy

                Me.StartTime = Microsoft.VisualBasic.Timer

                Me.TimerShowInfo.Enabled = True
                Me.TimerShowInfo.Interval = 250

                ' Sync jobs clean up before counting and copying. StopRunning is checked between
                ' steps so a stop skips the remaining steps, while AllFinished still runs.
                If cJob.Sync Then
                    Me.DoCleanup()
                End If

                If Not StopRunning Then
                    If cJob.DoCount Then
                        Me.DoCount()
                    End If
                End If

                If Not StopRunning Then
                    Me.DoCopy()
                End If

                Me.AllFinished()
            End If
        Catch
            ' This bare Catch logs through Err instead of an exception object.
            cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

    '===========================================================================================
    Private Sub ParseCommandLine(ByVal CommandString As String)
        '===========================================================================================

        Dim I, J, A As Integer
        Dim SwitchValue, Param, DestStr As String
        ' JobFile is the whole command line without quotes. If its extension is the job-file
        ' extension, it is loaded as a job and no switches are parsed.
        Dim JobFile As String = Replace(CommandString, """", "")

        If cFile.ExtOnly(JobFile).ToLower = "ycopy2" Then
            LoadJob(JobFile)
        Else
            Try
                ' The flag switches are matched without regard to case. A missing switch unchecks
                ' its box, so nothing carries over from the form's earlier state.
                If InStr(1, CommandString, "-SYNC", CompareMethod.Text) > 0 Then
                    chkSync.Checked = True
                    CommandString = Replace(CommandString, "-SYNC", "", 1, -1, CompareMethod.Text)
                Else
                    chkSync.Checked = False
                End If
                CommandString = Trim(CommandString)

                If InStr(1, CommandString, "-IGNORE-NOBACKUP", CompareMethod.Text) > 0 Then
                    chkOverrideNoBackup.Checked = True
                    CommandString = Replace(CommandString, "-IGNORE-NOBACKUP", "", 1, -1, CompareMethod.Text)
                Else
                    chkOverrideNoBackup.Checked = False
                End If

                CommandString = cDateSubs.ConvertMyDateVar(CommandString)
                ' EXCLUDEFOLDERS
                Try
                    ' Rewriting "~" to "=" lets both spellings through. The offset 16 is the
                    ' length of "-EXCLUDEFOLDERS=". For example, "-EXCLUDEFOLDERS=x.txt a b" gives
                    ' I = 1, a space at 22, J = 21 and SwitchValue = "x.txt", leaving "a b".
                    CommandString = Replace(CommandString, "-EXCLUDEFOLDERS~", "-EXCLUDEFOLDERS=", 1, -1, CompareMethod.Text)
                    I = InStr(1, CommandString, "-EXCLUDEFOLDERS=", CompareMethod.Text)
                    If I > 0 Then

                        If Mid(CommandString, I + 16, 1) = """" Then
                            J = InStr(I + 17, CommandString, """", CompareMethod.Binary)
                        Else
                            J = InStr(I, CommandString, " ", CompareMethod.Binary) - 1
                            ' A value at the end of the line ends with it.
                            If J < 0 Then J = Len(CommandString)
                        End If
                        ' When the value is quoted, SwitchValue includes the closing quote, which
                        ' the next line removes.
                        SwitchValue = Mid(CommandString, I + 16, (J - (I + 16)) + 1)
                        'param = parameter removed from string
                        SwitchValue = Replace(SwitchValue, """", "", 1, -1, CompareMethod.Binary)
                        Me.txtExcludeFolderFile.Text = SwitchValue
                        Me.chkExcludeFolderInFile.Checked = True
                        ' This cuts out the switch and its value. If the remainder then starts
                        ' with a quote and a space, those two characters are dropped as well.
                        CommandString = Microsoft.VisualBasic.Left(CommandString, I - 1) & Mid(CommandString, J + 1)
                        If Microsoft.VisualBasic.Left(CommandString, 2) = """ " Then
                            CommandString = Mid(CommandString, 3)
                        End If
                        CommandString = Trim(CommandString)
                    Else
                        Me.chkExcludeFolderInFile.Checked = False
                    End If

                Catch ex As Exception
                    cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
                End Try

                ' DIFFERENTIALPRIMARY
                Try
                    ' The same parsing as above, with an offset of 21, the length of
                    ' "-DIFFERENTIALPRIMARY=".
                    CommandString = Replace(CommandString, "-DIFFERENTIALPRIMARY~", "-DIFFERENTIALPRIMARY=", 1, -1, CompareMethod.Text)
                    I = InStr(1, CommandString, "-DIFFERENTIALPRIMARY=", CompareMethod.Text)
                    If I > 0 Then

                        If Mid(CommandString, I + 21, 1) = """" Then
                            J = InStr(I + 22, CommandString, """", CompareMethod.Binary)
                        Else
                            J = InStr(I, CommandString, " ", CompareMethod.Binary) - 1
                            ' A value at the end of the line ends with it.
                            If J < 0 Then J = Len(CommandString)
                        End If
                        SwitchValue = Mid(CommandString, I + 21, (J - (I + 21)) + 1)
                        'param = parameter removed from string
                        SwitchValue = Replace(SwitchValue, """", "", 1, -1, CompareMethod.Binary)
                        Me.txtDifferentialPrimary.Text = SwitchValue
                        Me.chkDifferential.Checked = True
                        CommandString = Microsoft.VisualBasic.Left(CommandString, I - 1) & Mid(CommandString, J + 1)
                        If Microsoft.VisualBasic.Left(CommandString, 2) = """ " Then
                            CommandString = Mid(CommandString, 3)
                        End If
                        CommandString = Trim(CommandString)
                    Else
                        Me.chkDifferential.Checked = False
                    End If

                Catch ex As Exception
                    cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
                End Try

                ' AFTER DATE
                CommandString = Replace(CommandString, "-AFTER~", "-AFTER=", 1, -1, CompareMethod.Text)
                ' The -AFTER value cannot be quoted and runs to the next space or the end of the
                ' line. The offset 7 is the length of "-AFTER=", so "-AFTER=X a b" gives Param =
                ' "X".
                A = InStr(1, CommandString, "-AFTER=", CompareMethod.Text)
                If A > 0 Then
                    J = InStr(A, CommandString, " ") - 1
                    If J < 0 Then J = Len(CommandString)
                    Param = Mid(CommandString, A + 7, (J - (A + 7)) + 1)
                    Me.chkNewerThan.Checked = True
                    Me.lblAfterDate.Text = cDateSubs.ShortFormatDate(Param)

                    CommandString = Microsoft.VisualBasic.Left(CommandString, A - 1) & Mid(CommandString, J + 1)
                    CommandString = Trim(CommandString)
                Else
                    Me.chkNewerThan.Checked = False
                End If

                ' EXT
                CommandString = Replace(CommandString, "EXT~", "EXT=", 1, -1, CompareMethod.Text)
                CommandString = Replace(CommandString, "-EXT~", "-EXT=", 1, -1, CompareMethod.Text)
                CommandString = Replace(CommandString, "-EXT=", "EXT=", 1, -1, CompareMethod.Text)
                If InStr(1, CommandString, "EXT=", CompareMethod.Text) > 0 Then
                    ' The extension list runs from just after "EXT=" up to the next space or the
                    ' end of the line.
                    Param = Mid(CommandString, InStr(1, CommandString, "EXT=", CompareMethod.Text) + 4)
                    If InStr(Param, " ") > 0 Then
                        Param = Microsoft.VisualBasic.Left(Param, InStr(Param, " ") - 1)
                    End If
                    CommandString = Trim(Replace(CommandString, "EXT=" & Param, "", 1, -1, CompareMethod.Binary))
                    Me.txtExtensions.Text = Trim(Param)
                    Me.chkIncludeExt.Checked = True
                Else
                    Me.txtExtensions.Text = ""
                    Me.chkIncludeExt.Checked = False
                End If


                ' The first token becomes the source. If any quote is present, the source runs up
                ' to the first quote found from position 2 on, so '"C:\a b" D:\x' splits into
                ' "C:\a b" and "D:\x". Unquoted text splits at the first space. If there is no
                ' space, the source is empty and all the text becomes the destination.
                CommandString = Trim(CommandString)
                If InStr(CommandString, """") > 0 Then
                    Param = Microsoft.VisualBasic.Left(CommandString, InStr(2, CommandString, """"))
                Else
                    Param = Microsoft.VisualBasic.Left(CommandString, InStr(2, CommandString, " "))
                End If
                DestStr = Mid(CommandString, Len(Param) + 1)
                DestStr = Trim(DestStr)
                Param = Replace(Param, """", "")
                Param = Trim(Param)

                Me.txtSource.Text = Param
                DestStr = Trim(Replace(DestStr, """", "", 1, -1, CompareMethod.Binary))
                Me.txtDest.Text = DestStr
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End If

    End Sub

    '===========================================================================================
    Private Sub AddErrorItem(ByVal Source As String, ByVal ErrRpt As String)
        '===========================================================================================

        Me.AddListItem(eListIndex.iErrors, ErrRpt)
        ' The error goes to the errors list and to the action log before the label is updated.
        cLog.AddAction(ErrRpt, "", "")
        Try
            ' Invoke runs UpdateErrorText on the form's UI thread so this can be called from
            ' worker code. Invoke throws once the form's handle is gone, and that failure is
            ' logged together with the report.
            Me.Invoke(New UpdateErrorTextHandler(AddressOf Me.UpdateErrorText), ErrRpt)
            cDelay.RegularDoEvents()
        Catch ex As Exception ' when closing down
            cLog.AddAction(ex.Message & " " & ErrRpt, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

    Private Sub WriteErrors()

        Dim Item As String
        Dim S As System.IO.StreamWriter

        Try
            ' The file is written only if there were errors. Each run gets its own file in
            ' DataPath, stamped to the second.
            If Me.listErrors.Items.Count > 0 Then
                S = cFile.OpenOutputStream(System.IO.Path.Combine(DataPath, "Errorlog " & Format(Now, "yyyy-MM-dd HH.mm.ss") & ".txt"))
                S.WriteLine("Errors during the run:")
                For Each Item In Me.listErrors.Items
                    S.WriteLine(Item)
                Next
                S.Close()
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

    ''' <summary>
    ''' Each folder the counter reports is queued to the count list, where UpdateLists shows it
    ''' later.
    ''' </summary>
    Private Sub cCounter_FillingFolder(ByVal Foldername As String) Handles cCounter.FillingFolder
        Me.AddListItem(eListIndex.iCount, Foldername)
    End Sub

    Private Sub cCounter_Progress(ByVal Filecount As Integer) Handles cCounter.Progress
        ' TotalFileCount tracks the running count here, but ShowInfo uses it only after CountDone.
        ' Failures while updating the label are ignored.
        TotalFileCount = Filecount
        Try
            Me.tsbCount.Text = "Counting source files: " & Filecount
        Catch ex As Exception
        End Try
    End Sub

    '===========================================================================================
    Private Sub UpdateLists(ByVal ListIndex As Integer)
        Dim ListBox As System.Windows.Forms.ListBox
        Try

            ' Queued lines are appended to the list box in arrival order. Only the newest
            ' FirstLines entry becomes the status label, and the rest are discarded.
            If (FirstLines(ListIndex).Count > 0) Or (OtherLines(ListIndex).Count > 0) Then
                ListBox = List(ListIndex)
                ListBox.SuspendLayout()
                ListBox.BeginUpdate()
                Try
                    ' Lines are moved from the front in order. Index 1 is the first item.
                    Do While OtherLines(ListIndex).Count > 0
                        ListBox.Items.Add(OtherLines(ListIndex)(1))
                        OtherLines(ListIndex).Remove(1)
                    Loop
                Catch ex As Exception
                End Try
                If FirstLines(ListIndex).Count > 0 Then
                    Me.lblStatus(ListIndex).Text = FirstLines(ListIndex)(FirstLines(ListIndex).Count)
                    FirstLines(ListIndex).Clear()
                End If
                ' The oldest items are removed first until the list is within MaxListItems for
                ' that index.
                Do While ListBox.Items.Count > MaxListItems(ListIndex)
                    ListBox.Items.RemoveAt(0)
                Loop
                ' BeginUpdate and EndUpdate make the box redraw once after the batch instead of
                ' once per item.
                ListBox.EndUpdate()
                ListBox.ResumeLayout()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

    '===========================================================================================
    Private Sub ExitProgram()
        '===========================================================================================

        Try

            cLog.AddAction("Shutting down", "", "") ' debug
            ' The log is flushed before stopping and again after shutdown, so each stage reaches
            ' the log file.
            cLog.WriteActionsToLog()

            ' The loop keeps calling StopEverything with a 2-second wait until Running clears. It
            ' also stops the timer on each pass so ShowInfo does not run during shutdown.
            If Running Then
                Do
                    cLog.LogEvent("Job still running", False)
                    StopEverything()
                    cDelay.Delay(2)
                    Me.TimerShowInfo.Stop()
                Loop Until Not Running
            End If
            Me.TimerShowInfo.Stop()

            ' Window position and settings are saved only after the work has stopped.
            cSettings.StoreWindowSettings("Main", Me)
            cSettings.SaveSettings(SettingsFile)

            cLog.AddAction("Removing system tray icon", "", "") ' debug
            ' The tray icon is hidden explicitly here and in the Catch, because End ends the
            ' process without the normal form close.
            Me.NotifyIcon1.Visible = False

            cLog.AddAction("Shutdown complete", "", "") ' debug
            cLog.WriteActionsToLog()

            Me.Hide()
            System.Windows.Forms.Application.DoEvents()

            ' The exit command is launched after the form is hidden, with a 3-second wait before
            ' End.
            If Not RunOnExit = "" Then
                cFile.RunFile(RunOnExit)
                cDelay.Delay(3)
            End If

        Catch ex As Exception
            Me.NotifyIcon1.Visible = False
            cLog.LogEvent(ex, False)
        Finally
            End
        End Try

    End Sub

    Private Sub CheckForUpdate(ByVal SuppressForm As Boolean, ByVal Beta As Boolean)

        Dim strUpdateVerLink, strDetailsLink, strUpdFileName As String

        ' The version and details links depend on the Beta flag, and beta builds use a separate
        ' update file name.
        strUpdateVerLink = cWWW.GenVersionLink(ProgName, Beta)
        strDetailsLink = cWWW.GenDetailsLink(ProgName, Beta)

        If Beta Then
            strUpdFileName = "yCopy2BetaUpd.exe"
        Else
            strUpdFileName = "yCopy2Upd.exe"
        End If

        ' The running assembly's version and product name are passed along with the links and
        ' DataPath.
        Updater.CheckForUpdate(SuppressForm, strUpdateVerLink, strDetailsLink, strUpdFileName, DataPath, My.Application.Info.Version.ToString, My.Application.Info.ProductName)

    End Sub

End Class
