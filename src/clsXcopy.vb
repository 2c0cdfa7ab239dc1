Option Strict On
Option Explicit On


Imports System.Reflection
Imports SJVars
Imports System.Text
Imports System.ComponentModel

''' <summary>
''' Backs up every source folder tree of the job, each into its own destination, per StartCopy.
''' Work runs on a BackgroundWorker, so every event except FinishedCopy and CopyStopped is raised
''' on the worker thread.
''' </summary>
Namespace SJCopy
Class clsXcopy

    Private WithEvents cFile As New Lorbeto.clsFile(clsShared.cLog)
    Event Progress(ByVal ProgressString As String)
    Event DoingFolder(ByVal Foldername As String)
    Event ErrorRpt(ByVal ErrorDetails As String, ByVal Ex As Exception)
    Event CopyProgress(ByVal AmountCopied As Long, ByVal FileSize As Long)
    Event CopyStopped()
    Event FinishedCopy() 'raised when all files and folders in SourceFolder have been processed
    Dim mvarFilesProcessed As Integer
    Dim mvarFoldersProcessed As Integer
    Dim colRecovery As New Collection
    Dim RecoveryFile As String
    Dim cJob As clsJob
    Dim mVarCopyCount As Integer
    Dim mvarStopCopy As Boolean
    Dim mvarPaused As Boolean
    Dim CurrentSource As String
    Dim CacheCount As Integer
    Dim MaxCacheFileBytes As Long
    Dim CacheMemBytes As Long
    Dim CurrentCacheUse As Long
    Dim LoadedCount As Integer

    Public Sub PauseUnpause()
        mvarPaused = Not mvarPaused
    End Sub
    Public ReadOnly Property Paused() As Boolean
        Get
            Paused = mvarPaused
        End Get
    End Property
    Public Sub StopCopy()
        mvarStopCopy = True
        cFile.StopCopy()
    End Sub
    Public Function ReadTotalFilesCopied() As Integer
        ReadTotalFilesCopied = mVarCopyCount
    End Function
    Public Function ReadCacheUse() As Integer
        ' In kb, as ReadMaxCache, so a CacheMem setting past 2147 mb still fits an Integer.
        ReadCacheUse = CInt(CurrentCacheUse \ 1000)
    End Function
    Public Function ReadMaxCache() As Integer
        ReadMaxCache = CInt(CacheMemBytes \ 1000)
    End Function
    Public Function ReadLoadedCount() As Integer
        ReadLoadedCount = LoadedCount
    End Function
    Public Function ReadMaxCount() As Integer
        ReadMaxCount = CacheCount
    End Function


#Region "Read Only Properties"
    Public ReadOnly Property CopyCount() As Integer
        Get
            CopyCount = mVarCopyCount
        End Get
    End Property
    Public ReadOnly Property FileCount() As Integer
        Get
            FileCount = mvarFilesProcessed
        End Get
    End Property
    Public ReadOnly Property FolderCount() As Integer
        Get
            FolderCount = mvarFoldersProcessed
        End Get
    End Property
#End Region

#Region "Starting Copy Process"
    Public Sub StartCopy(ByRef JobClass As clsJob)

        'Cache variables
        cJob = JobClass
        mvarStopCopy = False
        mvarPaused = False
        mvarFilesProcessed = 0
        mvarFoldersProcessed = 0
        mVarCopyCount = 0
        CacheCount = clsShared.cSettings.sGet("CacheCount", DEFAULT_CACHE_COUNT)
        ' Setting × 1000 gives a byte count compared with lFileSize, e.g. the default 65 gives
        ' 65,000 bytes.
        MaxCacheFileBytes = clsShared.cSettings.sGet("MaxCacheFileSize", DEFAULT_MAX_FILE_SIZE_KB) * 1000
        ' Default 16 gives a 16,000,000-byte cache budget; the setting is widened first, so the
        ' dialog's largest value does not overflow an Integer.
        CacheMemBytes = CLng(clsShared.cSettings.sGet("CacheMem", DEFAULT_CACHE_SIZE_MB)) * 1000000

        'Run the copy process in background worker to avoid GUI lock up
        Dim bgWork As New BackgroundWorker
        AddHandler bgWork.DoWork, AddressOf BGWork_DoWork
        AddHandler bgWork.RunWorkerCompleted, AddressOf BGWork_Done
        bgWork.RunWorkerAsync()
        Exit Sub

E:
        clsShared.cLog.AddAction(Err, MethodBase.GetCurrentMethod)
        Resume Next

    End Sub

    Private Sub BGWork_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        For Each CurrentSource In cJob.ParsedSources
            If mvarStopCopy Then Exit For
            colRecovery.Clear()
            CopyFolderRecursed(CurrentSource, cJob.ParsedDest(CurrentSource))
            If cJob.Differential Then WriteRecovery()
        Next
    End Sub
    ''' <summary>
    ''' RunWorkerCompleted returns to the thread that called RunWorkerAsync when it has a sync
    ''' context, so FinishedCopy reaches the UI thread.
    ''' </summary>
    Private Sub BGWork_Done(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        'Report final outcome
        If mvarStopCopy Then RaiseEvent CopyStopped()
        colRecovery.Clear()

        'Tell the calling module that it has finished
        RaiseEvent FinishedCopy()
        mvarStopCopy = False

    End Sub
    ''' <summary>
    ''' Writes the current destination's own recovery list of a differential run.
    ''' </summary>
    Private Sub WriteRecovery()
        RecoveryFile = IO.Path.Combine(cJob.ParsedDest(CurrentSource), "HowToRestore.txt")

        ' A stopped run that took no file out of this destination keeps the last run's
        ' instructions; else both old forms are erased, and only this run's are left.
        If Not mvarStopCopy Or colRecovery.Count > 0 Then
            'If all goes well there will be no recovery file left
            cFile.EraseFile(RecoveryFile)
            cFile.EraseFile(cFile.FileWithoutExt(RecoveryFile) & ".zip")

            'Write the Recovery Instructions file
            Dim sbWrite As New StringBuilder
            Try
                sbWrite.AppendLine("Recovery Instructions:")
                sbWrite.AppendLine("Copy the files listed here to the source folder")
                sbWrite.AppendLine("Then copy the diff folder over the top")
                ' Each entry is a file path in the primary backup that this destination left out
                ' because the primary copy is current.
                For Each sLine In colRecovery
                    sbWrite.AppendLine(CStr(sLine))
                Next
                cFile.WriteFileSysEncoded(RecoveryFile, sbWrite.ToString)

                'Zip and clean up the Recovery Instructions file
                Dim cZip As New SJZip.clsZip
                cZip.RootDirectory = cJob.ParsedDest(CurrentSource)
                ' The text file is erased only after a successful zip, so the instructions survive
                ' unzipped if zipping fails.
                If cZip.Zip(cFile.FileWithoutExt(RecoveryFile) & ".zip", RecoveryFile) Then
                    cFile.EraseFile(RecoveryFile)
                Else
                    clsShared.cLog.AddAction("Unable to zip recovery file", "", "")
                End If
            Catch ex As Exception
                clsShared.cLog.AddAction(ex, MethodBase.GetCurrentMethod())
            End Try
        End If

    End Sub
#End Region

#Region "Copy Process"
    Private Function CopyFolderRecursed(ByVal SourceFolder As String, ByVal DestFolder As String) As Boolean
        Try
            ' A stop returns the default False. The caller checks mvarStopCopy before reporting it
            ' as an error.
            If mvarStopCopy Then Exit Function
            If cJob.ExcludeThisFolder(SourceFolder) Then
                CopyFolderRecursed = True 'this must be considered successful as we are EXCLUDING a folder that matches the criteria
                RaiseEvent DoingFolder(SourceFolder & " - EXCLUDED")
                Exit Function
            End If
            RaiseEvent DoingFolder(SourceFolder)

            'if there is a NoBackup.ycp file then skip this folder
            If cJob.IgnoreNoBackupYCP = False AndAlso cFile.FileExists(IO.Path.Combine(SourceFolder, "NoBackup.ycp")) Then
                RaiseEvent Progress("NoBackup.ycp found ... skipping " & SourceFolder)
                CopyFolderRecursed = True 'this must be considered successful as we are EXCLUDING a folder that matches the criteria
                Exit Function
            End If

            'If folder doesn't already exist, create it here so that path length restrictions aren't invoked
            cFile.MkMissingDir(DestFolder)

            'Get a collection of files that match the include criteria or point to include everything if there is no filter
            Dim AllFiles As Collection
            Dim sFilter As String
            AllFiles = New Collection
            If cJob.FilterIncludeExt Then
                sFilter = cJob.IncludeExt
            Else
                sFilter = "*.*"
            End If

            'Get the list of files either with or without date criteria
            If cJob.FilterDate Then
                cFile.FillFilesAfterDate(SourceFolder, sFilter, AllFiles, cJob.AfterDate)
            Else
                cFile.FillFiles(SourceFolder, sFilter, AllFiles)
            End If

            'Filter for Exclude Extensions after loading all files that match include criteria
            If cJob.FilterExcludeExt Then cFile.RemoveFilesMatchingExt(AllFiles, cJob.ExcludeExt)

            'Copy every file that is newer than whats in the Dest FOLDER
            If cJob.OnlyCopyNewer Then
                RaiseEvent Progress("Checking " & AllFiles.Count & " files in " & SourceFolder)
            Else
                RaiseEvent Progress("Copying " & AllFiles.Count & " files in " & SourceFolder)
            End If

            'Call XCopy which will do the file by file comparison or it will just copy all matched files
            If XCopy(AllFiles, SourceFolder, DestFolder) = False Then
                If mvarStopCopy = False Then RaiseEvent ErrorRpt("Error copying one or more files in " & SourceFolder, New IO.IOException("Not every file in the folder was copied."))        'Repeated in xCopy sub.
            End If
            AllFiles.Clear()

            If mvarStopCopy Then Exit Function
            'move files first and brush up folders second
            'which ones exist at source?
            Dim AllFolders As New Collection
            cFile.FillFolders(SourceFolder, AllFolders)

            If AllFolders.Count > 0 Then
                For Each sDirectory As String In AllFolders
                    ' Paths are joined by plain concatenation, so the separator must come with the
                    ' FillFolders entries or the folder arguments.
                    If CopyFolderRecursed(SourceFolder & sDirectory, DestFolder & sDirectory) Then
                        'success / all good
                    Else
                        'failed
                        CopyFolderRecursed = False
                        If mvarStopCopy = False Then RaiseEvent ErrorRpt("Error copying " & sDirectory, New IO.IOException("The folder was not copied in full."))
                        ' A failed subfolder is reported and its siblings are still copied; False
                        ' propagates to every ancestor.
                    End If
                    mvarFoldersProcessed += 1
                    If mvarStopCopy Then Exit Function
                Next
                AllFolders.Clear()
            End If

            CopyFolderRecursed = True

        Catch ex As Exception
            ' An exception leaves the result False, which the parent reports.
            clsShared.cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Function
    Private Function XCopy(ByRef AllFiles As Collection, ByVal SourceFolder As String, ByVal DestFolder As String) As Boolean

        XCopy = True
        On Error GoTo E

        'Initalise Values and mem settings
        Dim ActualFiles As New Collection
        Dim bResult As Boolean
        Dim DestFilename As String
        ' Every XCopy ends with a WriteBuffer that empties the cache, so each folder starts with
        ' an empty cache.
        LoadedCount = 0
        CurrentCacheUse = 0
        Dim AmountUpToDate As Integer = 0


        Dim AmountDeleted As Integer = 0
        Dim FilesTotal As Integer = AllFiles.Count

        Dim MaxVirtualMem As Long = CacheMemBytes

        Dim sFilename As String

        'Loop through all files that match the filter ... copying those newer and larger than cache max file size directly
        For Each sFilename In AllFiles
            Do While mvarPaused And Not mvarStopCopy
                SJVars.clsShared.cDelay.DoEvents()
            Loop
            ' AllFiles entries are names relative to SourceFolder.
            DestFilename = IO.Path.Combine(DestFolder, sFilename)
            bResult = False

            Dim SourceFile As New Lorbeto.clsFileType
            SourceFile.ReadFileDetails(IO.Path.Combine(SourceFolder, sFilename))

            SJVars.clsShared.cDelay.RegularDoEvents()

            bResult = IsCopyRequired(SourceFile, DestFilename)

            If cJob.Differential Then
                ' Strips the destination root from DestFolder so the same subfolder is looked up
                ' under the primary backup.
                Dim PrimaryDir As String = IO.Path.Combine(cJob.ParsedDifferentialPrimary(CurrentSource), Replace(DestFolder, cJob.ParsedDest(CurrentSource), ""))
                Dim PrimaryFull As String = IO.Path.Combine(PrimaryDir, sFilename)
                Dim bUpToDate As Boolean
                If IsCopyRequired(SourceFile, PrimaryFull) Then
                    bUpToDate = False
                Else
                    bUpToDate = True
                End If

                ' Outcome: both stale means copy here. Primary current means no copy here, the
                ' destination copy is removed and the primary path is listed for restore. Only the
                ' destination stale but primary stale too is already covered; destination current
                ' and primary stale keeps the file. The destination ends up holding only files
                ' that differ from the primary.
                If bResult Then
                    'IS STILL OUT OF DATE
                    If bUpToDate = False Then
                        'file needs copy on both sides
                        bResult = True
                    Else
                        'file doesnt need copy in secondary but needs copy in primary
                        bResult = False 'is done...dont push to secondary
                        colRecovery.Add(PrimaryFull)
                        AmountUpToDate += 1
                        If cFile.FileExists(DestFilename) Then
                            AmountDeleted += 1
                            cFile.EraseFile(DestFilename)
                        End If
                    End If
                Else
                    If bUpToDate Then
                        'secondary needs to be deleted
                        AmountDeleted += 1
                        ' IsCopyRequired only returns False for an existing file, so this copy is
                        ' present.
                        cFile.EraseFile(DestFilename)
                        colRecovery.Add(PrimaryFull)
                    End If
                End If
            End If

            If bResult = False Then
                'Copy of file is not required
                mvarFilesProcessed += 1
            Else
                ' Folders of 3 or fewer files, and files at or above the threshold (65,000 bytes
                ' by default), skip the cache.
                If FilesTotal <= 3 Or SourceFile.lFileSize >= Me.MaxCacheFileBytes Then

                    'Copy by single file call (no cache)
                    RaiseEvent Progress("Copying " & sFilename)
                    bResult = cFile.CopyFile(SourceFile.strFileWithPath, DestFilename)
                    If bResult = False Then
                        XCopy = False
                        If mvarStopCopy = False Then
                            RaiseEvent Progress("COPY FAILED")
                            RaiseEvent ErrorRpt("Error copying to " & DestFilename, New IO.IOException("The file could not be copied."))
                        End If
                    End If
                    mvarFilesProcessed += 1
                    mVarCopyCount += 1
                Else

                    'Copy using cache
                    If LoadedCount >= CacheCount Or SourceFile.lFileSize > MaxVirtualMem Then

                        'write back if either the virtual mem limit or file number limit is reached
                        bResult = WriteBuffer(ActualFiles, DestFolder)
                        If bResult = False Then XCopy = False
                    End If
                    If mvarStopCopy Then Exit Function
                    If SourceFile.LoadContent Then
                        ActualFiles.Add(SourceFile)
                        CurrentCacheUse += SourceFile.lFileSize
                        MaxVirtualMem = CacheMemBytes - CurrentCacheUse
                        RaiseEvent Progress("Read " & SourceFile.strFilenameOnly)
                        LoadedCount += 1
                        SJVars.clsShared.cDelay.RegularDoEvents()
                    Else
                        XCopy = False
                        RaiseEvent Progress("Reading " & sFilename & " ... FAILED")
                        RaiseEvent ErrorRpt("Error copying " & SourceFile.strFilenameOnly, New IO.IOException("The file could not be read."))
                    End If
                End If

                'if stopped then don't write anything to disk
                If mvarStopCopy Then Exit Function

            End If
        Next

        'Write remaining files in cache
        bResult = WriteBuffer(ActualFiles, DestFolder)
        If AmountUpToDate > 0 Or AmountDeleted > 0 Then
            RaiseEvent Progress("Found " & AmountUpToDate & " up-to-date files in Primary. Deleted " & AmountDeleted & " files from dest.")
        End If

        SJVars.clsShared.cDelay.RegularDoEvents()

        'Detect and log errors in the WriteBuffer call
        If bResult = False Then XCopy = False
        Exit Function

E:
        clsShared.cLog.AddAction(Err, MethodBase.GetCurrentMethod)
        XCopy = False
        Resume Next
        Exit Function

    End Function
    ''' <summary>
    ''' True when the target is missing or OnlyCopyNewer is off. Otherwise true only for a newer
    ''' source, or for equal mod dates with differing sizes. An older source is never copied.
    ''' </summary>
    Private Function IsCopyRequired(ByVal SourceFile As Lorbeto.clsFileType, ByVal DestFilename As String) As Boolean

        IsCopyRequired = False

        If cFile.FileExists(DestFilename) = False Then
            IsCopyRequired = True
        Else
            'Check Date Restriction Criteria - fullfill this first so we can filter on files if needed
            Dim TargetFile As New Lorbeto.clsFileType
            TargetFile.ReadFileDetails(DestFilename)
            If cJob.OnlyCopyNewer = False Then
                IsCopyRequired = True
            ElseIf cFile.FirstFileNewer(SourceFile.strFileWithPath, TargetFile.strFileWithPath) Then
                IsCopyRequired = True
            ElseIf SourceFile.dFileModDate = TargetFile.dFileModDate And SourceFile.lFileSize <> TargetFile.lFileSize Then
                IsCopyRequired = True
            End If
        End If

    End Function
    ''' <summary>
    ''' Returns False if any file failed. The remaining files are still attempted unless stopped; on
    ''' a stop the unwritten rest is discarded by the Clear below.
    ''' </summary>
    Private Function WriteBuffer(ByRef ActualFiles As Collection, ByVal Destfolder As String) As Boolean
        Dim DestFilename As String
        WriteBuffer = True

        'write back
        For Each ActualFile As Lorbeto.clsFileType In ActualFiles
            ' Cached files are written straight into Destfolder by bare filename.
            DestFilename = IO.Path.Combine(Destfolder, ActualFile.strFilenameOnly)
            Try
                IO.File.WriteAllBytes(DestFilename, ActualFile.strContent)
                ' Copies the source mod date so later IsCopyRequired runs see equal dates and skip
                ' the file.
                cFile.SetFileDateTime(DestFilename, ActualFile.dFileModDate)
                RaiseEvent Progress("Wrote " & ActualFile.strFilenameOnly)
            Catch ex As Exception
                RaiseEvent ErrorRpt("ERROR writing " & ActualFile.strFilenameOnly, ex)
                WriteBuffer = False
            End Try
            CurrentCacheUse -= ActualFile.lFileSize
            LoadedCount -= 1
            mvarFilesProcessed += 1
            mVarCopyCount += 1
            If mvarStopCopy Then Exit For
        Next

        'reset the cache values
        ActualFiles.Clear()
        LoadedCount = 0
        CurrentCacheUse = 0

    End Function
#End Region

#Region "RaiseEvents"
    ''' <summary>
    ''' Relays byte progress from single-file copies; cached writes do not raise it.
    ''' </summary>
    Private Sub cFile_Progress(ByVal ProgressString As String, ByVal Count As Long, ByVal Total As Long) Handles cFile.Progress
        RaiseEvent CopyProgress(Count, Total)
    End Sub
#End Region


End Class
End Namespace
