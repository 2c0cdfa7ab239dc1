Imports System.IO.Compression
Imports System.Threading
Imports yCopy2.SJCopy

''' <summary>
''' The Filters and Job Settings rules of a run: extensions, date, excluded folders, NoBackup.ycp,
''' newer files only, Sync cleanup, the count and the differential backup.
''' </summary>
Public Class FilterTests
    ''' <summary>
    ''' xUnit builds a new FilterTests for each test, so every test gets its own temporary root and
    ''' its own copy of the tree below.
    ''' </summary>
    Private ReadOnly Root As String = NewFolder()
    Private ReadOnly Src As String = Path.Combine(Root, "Src")
    Private ReadOnly Dest As String = Path.Combine(Root, "Dest")
    Private ReadOnly Copied As String = Path.Combine(Root, "Dest", "Src")

    Public Sub New()
        ' Ages are in days: a.txt is 20 days old and b.doc 1 day old, and the rest are dated now,
        ' which is what the 10-day filters split on.
        MakeFile(Src, "a.txt", 10, 20)
        MakeFile(Src, "b.doc", 10, 1)
        MakeFile(Src, "c.bak")
        MakeFile(Src, "noext")
        MakeFile(Src, "temp/t.txt")
        MakeFile(Src, "objects/o.txt")
        MakeFile(Src, "keep/k.txt")
        ' This marker makes the engine skip keep/skip unless IgnoreNoBackupYCP is set, while
        ' keep/k.txt one level up is still copied.
        MakeFile(Src, "keep/skip/NoBackup.ycp")
        MakeFile(Src, "keep/skip/s.txt")
    End Sub

    Private Function Job() As clsJob
        Return NewJob(Dest, Src)
    End Function

    <Fact>
    Public Sub ExtensionFiltersLetThroughOnlyTheNamedFiles()
        Dim J = Job()
        J.FilterIncludeExt = True
        J.IncludeExt = "*.txt;*.doc"
        RunCopy(J)
        Assert.Equal({"a.txt", "b.doc", "keep/k.txt", "objects/o.txt", "temp/t.txt"}, Tree(Copied))

        J = NewJob(Path.Combine(Root, "Dest2"), Src)
        J.FilterExcludeExt = True
        ' These entries have no dot or wildcard, unlike the include list; noext has no extension
        ' at all and is kept.
        J.ExcludeExt = "bak;doc"
        RunCopy(J)
        Assert.Equal({"a.txt", "keep/k.txt", "noext", "objects/o.txt", "temp/t.txt"}, Tree(Path.Combine(Root, "Dest2", "Src")))
        ' The job's own rule takes whole entries, not a part of one or of two joined.
        Assert.True(J.ExcludeThisExtension("x.DOC"))
        ' oc is only the tail of doc, and k;d spans the join between bak and doc, so neither may
        ' count as a listed entry.
        Assert.False(J.ExcludeThisExtension("x.oc"))
        Assert.False(J.ExcludeThisExtension("x.k;d"))
    End Sub

    <Fact>
    Public Sub DateFilterCopiesOnlyNewerFiles()
        Dim J = Job()
        J.FilterDate = True
        ' With the 10-day cutoff, a.txt at 20 days is dropped and b.doc at 1 day is kept; the
        ' extension filter still drops c.bak and noext.
        J.AfterDate = Now.AddDays(-10)
        J.FilterIncludeExt = True
        J.IncludeExt = "*.txt;*.doc"
        RunCopy(J)
        Assert.Equal({"b.doc", "keep/k.txt", "objects/o.txt", "temp/t.txt"}, Tree(Copied))
    End Sub

    <Fact>
    Public Sub ExcludedFoldersFromTheListAndTheFileAreSkipped()
        Dim NamesFile As String = Path.Combine(Root, "exclude.txt")
        ' One folder name and then empty lines; the root files still being copied shows that an
        ' empty line excludes nothing.
        File.WriteAllText(NamesFile, "objects" & vbLf & vbLf)
        Dim J = Job()
        J.FilterExcludeFolders = True
        J.ExcludeFoldersFile = NamesFile
        ' Upper case against the folder temp: the expected tree shows the names match regardless
        ' of case.
        J.ExcludeFoldersString = "TEMP"
        J.IgnoreNoBackupYCP = True
        RunCopy(J)
        Assert.Equal({"a.txt", "b.doc", "c.bak", "keep/k.txt", "keep/skip/NoBackup.ycp", "keep/skip/s.txt", "noext"}, Tree(Copied))
    End Sub

    <Fact>
    Public Sub NoBackupFolderIsSkippedUnlessOverridden()
        RunCopy(Job())
        Assert.DoesNotContain("keep/skip/s.txt", Tree(Copied))
        Assert.Contains("keep/k.txt", Tree(Copied))
    End Sub

    <Fact>
    Public Sub NewerFilesOnlyKeepsADestinationCopyThatIsAsNew()
        File.WriteAllText(Path.Combine(Src, "fresh.txt"), "timed by the file system")
        RunCopy(Job())
        File.WriteAllText(Path.Combine(Copied, "a.txt"), "edited in the backup")
        File.SetLastWriteTime(Path.Combine(Copied, "a.txt"), Now)
        File.WriteAllText(Path.Combine(Copied, "noext"), "older")
        ' The backup noext is a year older than its source, so it is the one file copied again,
        ' while the edited a.txt is newer than its 20-day-old source and stays.
        File.SetLastWriteTime(Path.Combine(Copied, "noext"), Now.AddYears(-1))
        Dim J = Job()
        J.OnlyCopyNewer = True
        ' A count of 1 also means that files whose backup carries the same time as the source,
        ' fresh.txt among them, are not copied a second time.
        Assert.Equal(1, RunCopy(J).ReadTotalFilesCopied())
        Assert.Equal("edited in the backup", File.ReadAllText(Path.Combine(Copied, "a.txt")))
        Assert.Equal(File.ReadAllBytes(Path.Combine(Src, "noext")), File.ReadAllBytes(Path.Combine(Copied, "noext")))
    End Sub

    <Fact>
    Public Sub SyncErasesWhatTheSourceNoLongerHas()
        ' gone.txt and old/x.txt have no source, and keep/skip/s.txt lies under the NoBackup
        ' marker, so only a.txt should survive the cleanup.
        MakeFile(Copied, "a.txt")
        MakeFile(Copied, "gone.txt")
        MakeFile(Copied, "old/x.txt")
        MakeFile(Copied, "keep/skip/s.txt")
        Dim Cleanup As New clsCleanup
        Dim Done As New ManualResetEvent(False)
        AddHandler Cleanup.Finished, Sub() Done.Set()
        SynchronizationContext.SetSynchronizationContext(Nothing)
        Dim J = Job()
        J.SetupFilteredFolders()

        Cleanup.DoCleanup(J)

        ' WaitOne returns False after 30 seconds, which fails the test instead of leaving it
        ' blocked.
        Assert.True(Done.WaitOne(30000))
        Assert.True(Cleanup.CleanupSuccessful)
        Assert.Equal({"a.txt"}, Tree(Copied))
        Assert.Equal(3, Cleanup.ReadProcessedFileCount())
        Assert.Equal(2, Cleanup.ReadProcessedFolderCount())

        ' Stop ends a cleanup that is paused.
        Dim Paused As Boolean
        AddHandler Cleanup.DoingFolder, Sub(F As String)
                                            ' Pauses on the first folder only; the flag stops
                                            ' later folders from toggling the cleanup back to
                                            ' running.
                                            If Not Paused Then Cleanup.PauseUnpause()
                                            Paused = True
                                        End Sub
        Done.Reset()
        Cleanup.DoCleanup(J)
        Thread.Sleep(500)
        Cleanup.StopNow()
        Assert.True(Done.WaitOne(30000))
        Assert.False(Cleanup.CleanupSuccessful)
    End Sub

    <Fact>
    Public Sub CountMatchesTheFilesOfEverySource()
        ' Src holds nine files, NoBackup.ycp included, so the two sources give 10.
        MakeFile(Path.Combine(Root, "Other"), "x/y.txt")
        Dim Counter As New clsCounter
        Dim Counted As Integer = -1
        Dim Done As New ManualResetEvent(False)
        AddHandler Counter.CountDone, Sub(N As Integer)
                                          Counted = N
                                          Done.Set()
                                      End Sub
        SynchronizationContext.SetSynchronizationContext(Nothing)

        Counter.DoCount(NewJob(Dest, Src, Path.Combine(Root, "Other")).ParsedSources, "", Nothing)
        Assert.True(Done.WaitOne(30000))
        Assert.Equal(10, Counted)

        Done.Reset()
        ' Of the five .txt files, a.txt is older than 10 days; the four left include
        ' keep/skip/s.txt, so the count applies no NoBackup rule.
        Counter.DoCount(NewJob(Dest, Src).ParsedSources, "*.txt", Now.AddDays(-10))
        Assert.True(Done.WaitOne(30000))
        Assert.Equal(4, Counted)
    End Sub

    <Fact>
    Public Sub DifferentialLeavesOnlyChangedFilesAndARestoreList()
        Dim Primary As String = Path.Combine(Root, "Full")
        RunCopy(NewJob(Primary, Src))
        ' t.txt is rewritten with 99 bytes and dated 0.01 days, about 14 minutes, after now, so it
        ' is newer than its primary copy.
        MakeFile(Src, "temp/t.txt", 99, -0.01)
        MakeFile(Copied, "a.txt")
        Dim J = Job()
        J.OnlyCopyNewer = True
        J.Differential = True
        J.DifferentialPrimaryFolder = Primary
        RunCopy(J)

        ' Only the changed file and the restore list remain; the a.txt placed there beforehand is
        ' gone.
        Assert.Equal({"HowToRestore.zip", "temp/t.txt"}, Tree(Copied))
        Using Zip As ZipArchive = ZipFile.OpenRead(Path.Combine(Copied, "HowToRestore.zip"))
            ' The first zip entry lists the primary paths of the unchanged files and leaves out
            ' the changed t.txt.
            Dim List As String = New StreamReader(Zip.Entries(0).Open()).ReadToEnd()
            Assert.Contains(Path.Combine(Primary, "Src", "a.txt"), List)
            Assert.Contains(Path.Combine(Primary, "Src", "keep", "k.txt"), List)
            Assert.DoesNotContain("t.txt", List)
        End Using
    End Sub
End Class
