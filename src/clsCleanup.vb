' Removes, for each source in a job, the files and folders under its destination that no longer
' exist in the source, and does the work on a BackgroundWorker that reports through events.
' DoCleanup resets all state and starts the worker. The worker calls EraseStaleFilesRecursed for
' each destination that exists. That function walks the backup tree, deletes backup files whose
' originals are gone, and hands vanished or excluded subfolders to RecursiveDeleteFolder. StopNow
' and PauseUnpause only set flags, which the recursion polls between items. BGWork_Done folds
' worker exceptions and the stop flag into CleanupSuccessful before raising Finished.
Imports Lorbeto

Public Class clsCleanup
    Private WithEvents cFile As clsFile
    Public Event Progress(ByVal ProgressString As String)
    Public Event DoingFolder(ByVal Foldername As String)
    Public Event ErrorRpt(ByVal ErrorDetails As String)
    Public Event Finished()
    ''' <summary>
    ''' Toggled by PauseUnpause and checked only before each subfolder, where the worker spins on
    ''' DoEvents until it is unpaused or stopped; the file loop ignores it.
    ''' </summary>
    Private mvarPaused As Boolean
    Private cJob As SJCopy.clsJob
    ''' <summary>
    ''' These count every item listed in the backup folders after the extension filters, not the
    ''' items deleted.
    ''' </summary>
    Private mVarFileCount As Integer, mVarFolderCount As Integer
    ''' <summary>
    ''' These are raised once per deletion attempt, whether the erase succeeds or fails.
    ''' </summary>
    Private mVarProcessedFileCount As Integer, mVarProcessedFolderCount As Integer
    ''' <summary>
    ''' Set by StopNow and polled before each file and folder; once it is set, the recursion exits
    ''' early and BGWork_Done marks the run unsuccessful without raising ErrorRpt.
    ''' </summary>
    Private StopCleanup As Boolean
    ''' <summary>
    ''' This is only meaningful after Finished, because the worker sets it True at its start and any
    ''' failing destination, exception or stop clears it.
    ''' </summary>
    Public CleanupSuccessful As Boolean

    Public Sub New()
        cFile = New clsFile(SJVars.clsShared.cLog)
    End Sub

    Public Sub StopNow()
        StopCleanup = True
    End Sub

    Public Function ReadProcessedFileCount() As Integer
        Return mVarProcessedFileCount
    End Function

    Public Function ReadProcessedFolderCount() As Integer
        Return mVarProcessedFolderCount
    End Function

    Public ReadOnly Property FileCount() As Integer
        Get
            Return mVarFileCount
        End Get
    End Property

    Public ReadOnly Property FolderCount() As Integer
        Get
            Return mVarFolderCount
        End Get
    End Property

    ''' <summary>
    ''' Returns at once, and completion is signalled by Finished; Progress, DoingFolder and ErrorRpt
    ''' raised during the walk come from the worker thread.
    ''' </summary>
    Public Sub DoCleanup(ByRef JobClass As SJCopy.clsJob)
        cJob = JobClass
        mvarPaused = False
        StopCleanup = False
        mVarFileCount = 0
        mVarFolderCount = 0
        mVarProcessedFileCount = 0
        mVarProcessedFolderCount = 0

        Dim BGWork As New System.ComponentModel.BackgroundWorker
        AddHandler BGWork.DoWork, AddressOf BGWork_DoWork
        AddHandler BGWork.RunWorkerCompleted, AddressOf BGWork_Done

        BGWork.RunWorkerAsync()
    End Sub

    Private Sub BGWork_DoWork()
        Dim Src As String
        CleanupSuccessful = True
        ' A missing destination is reported only as progress and does not fail the cleanup.
        For Each Src In cJob.ParsedSources
            If Not cFile.FolderExists(cJob.ParsedDest(Src)) Then
                RaiseEvent Progress("Destination folder " & cJob.ParsedDest(Src) & " doesn't exist. Cleanup skipped.")
            Else
                RaiseEvent Progress("Cleaning stale files from " & cJob.ParsedDest(Src))
                If Not EraseStaleFilesRecursed(Src, cJob.ParsedDest(Src)) Then CleanupSuccessful = False
                RaiseEvent Progress("Finished cleaning stale files from " & cJob.ParsedDest(Src))
            End If
        Next
    End Sub

    Private Sub BGWork_Done(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' An exception that ended the worker counts as a failed cleanup.
        If e.Error IsNot Nothing Then CleanupSuccessful = False
        ' A stop takes precedence, so a stopped run is always unsuccessful but raises no error
        ' report.
        If Not StopCleanup Then
            If Not CleanupSuccessful Then
                RaiseEvent ErrorRpt("One or more errors during cleanup.")
            End If
        Else
            CleanupSuccessful = False
        End If

        RaiseEvent Finished()
    End Sub

    Public Sub PauseUnpause()
        mvarPaused = Not (mvarPaused)
    End Sub

    Private Function EraseStaleFilesRecursed(ByVal OriginalFolder As String, ByVal BackupFolder As String) As Boolean
        ' Any runtime error below is reported, fails the result, and execution resumes at the
        ' statement after the failing one, so the function carries on with the remaining items.
        On Error GoTo EraseStaleFilesError
        Dim BackupFile As String, SubFolderName As String
        Dim ExcludeFolder As Boolean, WorkFolders As New Collection
        Dim WorkFiles As New Collection, OriginalFile As String
        Dim WorkFileCount As Integer, WorkFolderCount As Integer

        EraseStaleFilesRecursed = True

        ' A NoBackup.ycp marker in the source folder causes the whole backup folder, itself
        ' included, to be deleted, with no descent below it; IgnoreNoBackupYCP disables this
        ' check.
        If Not cJob.IgnoreNoBackupYCP Then
            If cFile.FileExists(System.IO.Path.Combine(OriginalFolder, "NoBackup.ycp")) Then
                RaiseEvent Progress("NoBackup.ycp found ... clearing " & BackupFolder)
                If RecursiveDeleteFolder(BackupFolder) Then
                    EraseStaleFilesRecursed = True
                    Exit Function
                Else
                    EraseStaleFilesRecursed = False
                    Exit Function
                End If
            End If
        End If

        ' Failure to list subfolders abandons this folder, while the result of FillFiles is not
        ' checked.
        If Not cFile.FillFolders(BackupFolder, WorkFolders) Then
            RaiseEvent ErrorRpt("Error filling folders in " & BackupFolder)
            EraseStaleFilesRecursed = False
            Exit Function
        End If

        ' Files left out by the include or exclude filters are never listed, so they are never
        ' treated as stale and stay in the backup.
        If cJob.FilterIncludeExt Then
            cFile.FillFiles(BackupFolder, cJob.IncludeExt, WorkFiles)
        Else
            cFile.FillFiles(BackupFolder, "*.*", WorkFiles)
        End If
        If cJob.FilterExcludeExt Then
            cFile.RemoveFilesMatchingExt(WorkFiles, cJob.ExcludeExt)
        End If

        WorkFileCount = WorkFiles.Count
        WorkFolderCount = WorkFolders.Count

        mVarFileCount += WorkFileCount
        mVarFolderCount += WorkFolderCount

        RaiseEvent DoingFolder(BackupFolder)

        If WorkFiles.Count > 0 Then
            For Each BackupFile In WorkFiles
                ' WorkFiles holds bare names, so "a.txt" with OriginalFolder "C:\Src" is tested as
                ' "C:\Src\a.txt".
                OriginalFile = System.IO.Path.Combine(OriginalFolder, BackupFile)
                BackupFile = System.IO.Path.Combine(BackupFolder, BackupFile)

                If StopCleanup Then Exit Function

                If Not cFile.FileExists(OriginalFile) Then
                    If cFile.EraseFile(BackupFile) Then
                        RaiseEvent Progress("Deleted file " & BackupFile)
                    Else
                        RaiseEvent ErrorRpt("Error deleting " & BackupFile)
                        EraseStaleFilesRecursed = False
                    End If
                    ' Only files missing from the source are counted here.
                    mVarProcessedFileCount += 1
                End If
            Next
            WorkFiles.Clear()
        End If

        SJVars.clsShared.cDelay.RegularDoEvents()

        If WorkFolders.Count > 0 Then
            For Each SubFolderName In WorkFolders
                ' Pausing holds the worker at subfolder boundaries only.
                While mvarPaused And Not StopCleanup
                    SJVars.clsShared.cDelay.DoEvents()
                End While

                If StopCleanup Then Exit Function

                ExcludeFolder = False

                ' These paths are built by plain concatenation, unlike the files above, so the
                ' parent path or the names from FillFolders must carry the separator; "C:\Src\" &
                ' "Docs" gives "C:\Src\Docs".
                If Not cFile.FolderExists(OriginalFolder & SubFolderName) Then
                    ExcludeFolder = True
                Else
                    If cJob.FilterExcludeFolders Then
                        If cJob.ExcludeThisFolder(OriginalFolder & SubFolderName) Then
                            ExcludeFolder = True
                        End If
                    End If
                End If

                ' A subfolder that is missing from the source or excluded by the job has its whole
                ' backup copy removed, and any other subfolder is recursed into; a failure either
                ' way fails this level but the loop goes on.
                If ExcludeFolder Then
                    If RecursiveDeleteFolder(BackupFolder & SubFolderName) Then
                    Else
                        EraseStaleFilesRecursed = False
                    End If
                Else
                    If EraseStaleFilesRecursed(OriginalFolder & SubFolderName, BackupFolder & SubFolderName) Then
                    Else
                        EraseStaleFilesRecursed = False
                    End If
                End If
            Next
        End If
        Exit Function
' The handler belongs to each invocation, and Resume Next continues after the failing statement,
' so one bad item fails the result without stopping the walk.
EraseStaleFilesError:
        RaiseEvent ErrorRpt("Erase stale files: " & Err.Description & " (" & Err.Number & ")")
        EraseStaleFilesRecursed = False
        Resume Next
    End Function

    ''' <summary>
    ''' Deletes the files first, then each subfolder depth-first, then the folder itself; it always
    ''' takes item 1 and removes it until the collections are empty. A stop leaves the folder partly
    ''' deleted, and the result is True only if no step failed.
    ''' </summary>
    Private Function RecursiveDeleteFolder(ByVal Foldername As String) As Boolean
        On Error GoTo RecursiveDeleteError
        Dim fname As String, sname As String
        Dim workFolders As New Collection
        Dim workFiles As New Collection

        RecursiveDeleteFolder = True
        ' Neither listing result is checked, so an unreadable folder shows up as a failed
        ' EraseFolder at the end.
        cFile.FillFolders(Foldername, workFolders)
        cFile.FillFiles(Foldername, "*.*", workFiles)
        RaiseEvent DoingFolder(Foldername)
        While workFiles.Count > 0
            If StopCleanup Then Exit Function
            fname = workFiles(1)
            If cFile.EraseFile(Foldername & fname) Then
                RaiseEvent Progress("Deleted " & fname)
            Else
                RaiseEvent ErrorRpt("Error deleting " & Foldername & fname)
                RecursiveDeleteFolder = False
            End If
            ' Counted whether or not the erase succeeded.
            mVarProcessedFileCount += 1
            workFiles.Remove(1)
        End While

        While workFolders.Count > 0
            If StopCleanup Then Exit Function
            sname = workFolders(1)
            If RecursiveDeleteFolder(Foldername & sname) Then
                RaiseEvent Progress("Recursively deleted " & sname)
            Else
                RaiseEvent ErrorRpt("Error deleting " & Foldername & sname)
                RecursiveDeleteFolder = False
            End If
            workFolders.Remove(1)
        End While

        If cFile.EraseFolder(Foldername, False) Then
            RaiseEvent Progress("Deleted " & Foldername)
        Else
            RaiseEvent ErrorRpt("Error deleting " & Foldername)
            RecursiveDeleteFolder = False
        End If
        ' The folder is counted even when EraseFolder fails.
        mVarProcessedFolderCount += 1

        workFolders = Nothing
        workFiles = Nothing

        Exit Function
RecursiveDeleteError:
        RaiseEvent ErrorRpt("Recursive delete folder: " & Err.Description & " (" & Err.Number & ")")
        RecursiveDeleteFolder = False
        Resume Next
    End Function

    ''' <summary>
    ''' cFile's Count and Progress events are received but not passed on.
    ''' </summary>
    Private Sub cFile_Count(ByVal ItemCount As Long) Handles cFile.Count

    End Sub

    Private Sub cFile_Progress(ByVal ProgressString As String, ByVal Count As Long, ByVal Total As Long) Handles cFile.Progress

    End Sub
End Class
