Imports System.Threading
Imports yCopy2.SJCopy

''' <summary>
''' The copy job through SJCopy.clsJob and SJCopy.clsXcopy, as frmMain's DoCopy runs them.
''' </summary>
Public Class CopyTests
    ''' <summary>
    ''' Copies two sources, holding nested folders and files from 3 to 200000 bytes, into one
    ''' destination, and checks that each source's tree lands in a folder named after it with equal
    ''' bytes and modified times.
    ''' </summary>
    <Fact>
    Public Sub CopiesEverySourceIntoItsOwnFolderByteForByte()
        Dim Root As String = NewFolder()
        Dim Src1 As String = Path.Combine(Root, "Docs"), Src2 As String = Path.Combine(Root, "Pics")
        MakeFile(Src1, "a.txt", 5)
        MakeFile(Src1, "b.txt", 70)
        MakeFile(Src1, "c.txt", 300)
        MakeFile(Src1, "d.txt", 9)
        MakeFile(Src1, "deep/er/big.bin", 70000)
        MakeFile(Src2, "small.txt", 3)
        MakeFile(Src2, "sub/huge.bin", 200000)
        Dim Dest As String = Path.Combine(Root, "Backup")
        Dim Finished As Integer = 0
        Dim Copy As New clsXcopy
        ' FinishedCopy is counted, and the count must end at 1: one raise for the whole job, not
        ' one for each source.
        AddHandler Copy.FinishedCopy, Sub() Interlocked.Increment(Finished)

        RunCopy(NewJob(Dest, Src1, "", Src2), Copy)

        Assert.Equal(1, Finished)
        ' 7 is Docs' five files (a, b, c and d, plus deep/er/big.bin) plus Pics' two (small.txt
        ' and sub/huge.bin).
        Assert.Equal(7, Copy.ReadTotalFilesCopied())
        For Each Src As String In {Src1, Src2}
            Dim Copied As String = Path.Combine(Dest, Path.GetFileName(Src))
            Assert.Equal(Tree(Src), Tree(Copied))
            For Each Name As String In Tree(Src)
                Assert.Equal(File.ReadAllBytes(Path.Combine(Src, Name)), File.ReadAllBytes(Path.Combine(Copied, Name)))
                ' Modified times must match exactly, so the copy has to carry each file's time
                ' across.
                Assert.Equal(File.GetLastWriteTime(Path.Combine(Src, Name)), File.GetLastWriteTime(Path.Combine(Copied, Name)))
            Next
        Next

        ' A subfolder that can't be made in the destination is reported; its siblings are copied.
        Dim Src3 As String = Path.Combine(Root, "Mixed")
        MakeFile(Src3, "a/x.txt")
        MakeFile(Src3, "b/y.txt")
        MakeFile(Src3, "c/z.txt")
        ' A plain file named "b" sits where the copy would put subfolder b, so that folder can't
        ' be made there.
        MakeFile(Path.Combine(Dest, "Mixed"), "b")
        Dim Errors As Integer = 0
        Copy = New clsXcopy
        AddHandler Copy.ErrorRpt, Sub(Text As String, Ex As Exception) Interlocked.Increment(Errors)
        RunCopy(NewJob(Dest, Src3), Copy)
        ' y.txt is missing, "b" is still the plain file, and a and c are copied in full.
        Assert.Equal({"a/x.txt", "b", "c/z.txt"}, Tree(Path.Combine(Dest, "Mixed")))
        Assert.True(Errors > 0)
    End Sub

    <Fact>
    Public Sub StopEndsTheCopyWithCopyStopped()
        Dim Root As String = NewFolder()
        For Q As Integer = 1 To 20
            MakeFile(Path.Combine(Root, "Src"), "f" & Q & ".bin", 2000000)
        Next
        Dim Copy As New clsXcopy
        Dim Stopped As Boolean
        AddHandler Copy.CopyStopped, Sub() Stopped = True
        Dim Job = NewJob(Path.Combine(Root, "Dest"), Path.Combine(Root, "Src"))
        ' Every Progress report asks the copy to stop, so it stops at the first report.
        AddHandler Copy.Progress, Sub(Text As String) Copy.StopCopy()

        RunCopy(Job, Copy)

        Assert.True(Stopped)
        ' Twenty files of 2000000 bytes each; stopping at the first report must leave some of them
        ' uncopied.
        Assert.True(Copy.ReadTotalFilesCopied() < 20)
    End Sub

    <Fact>
    Public Sub PauseMakesTheCopyWaitAndResumeFinishesIt()
        Dim Root As String = NewFolder()
        For Q As Integer = 1 To 30
            MakeFile(Path.Combine(Root, "Src"), "f" & Q & ".bin", 100000)
        Next
        Dim Copy As New clsXcopy
        Dim Job = NewJob(Path.Combine(Root, "Dest"), Path.Combine(Root, "Src"))
        Dim Done As New ManualResetEvent(False)
        AddHandler Copy.FinishedCopy, Sub() Done.Set()
        SynchronizationContext.SetSynchronizationContext(Nothing)

        ' StartCopy returns while the copy goes on, so Pause can act on a copy that is running.
        Copy.StartCopy(Job)
        Copy.PauseUnpause()
        Assert.True(Copy.Paused)
        Thread.Sleep(500)
        ' The count taken after half a second must not change in the next second, and FinishedCopy
        ' must not have come.
        Dim Before As Integer = Copy.ReadTotalFilesCopied()
        Thread.Sleep(1000)
        Assert.Equal(Before, Copy.ReadTotalFilesCopied())
        Assert.False(Done.WaitOne(0))

        Copy.PauseUnpause()
        ' After unpausing, the copy must finish all 30 files within 60 seconds.
        Assert.True(Done.WaitOne(60000))
        Assert.Equal(30, Copy.ReadTotalFilesCopied())
    End Sub

    <Fact>
    Public Sub SavedCacheSettingsReachTheCopy()
        Dim cSettings = SJVars.clsShared.cSettings
        Using Frm As New frmSettings
            ' Nothing saved yet, so the form opens showing the default cache count.
            Assert.Equal(DEFAULT_CACHE_COUNT, CInt(Frm.nudCacheCount.Value))
            Frm.nudCacheCount.Value = 3
            Frm.nudCacheMem.Value = 3000
            AddHandler Frm.Shown, Sub() Frm.cmdOK.PerformClick()
            Assert.Equal(Windows.Forms.DialogResult.OK, Frm.ShowDialog())
        End Using
        ' A cancelled form must not save its 99; the copy below still expects 3.
        Using Frm As New frmSettings
            Frm.nudCacheCount.Value = 99
            AddHandler Frm.Shown, Sub() Frm.cmdCancel.PerformClick()
            Assert.Equal(Windows.Forms.DialogResult.Cancel, Frm.ShowDialog())
        End Using
        Dim Root As String = NewFolder()
        MakeFile(Path.Combine(Root, "Src"), "a.txt")
        Try
            Dim Copy = RunCopy(NewJob(Path.Combine(Root, "Dest"), Path.Combine(Root, "Src")))
            Assert.Equal(3, Copy.ReadMaxCount())
            ' The saved CacheMem of 3000 reaches the copy as 3000000, a factor of 1000.
            Assert.Equal(3000000, Copy.ReadMaxCache())
        Finally
            ' The settings are shared through clsShared, so the defaults are put back for the
            ' other tests.
            cSettings.sSet("CacheCount", DEFAULT_CACHE_COUNT)
            cSettings.sSet("CacheMem", DEFAULT_CACHE_SIZE_MB)
        End Try
    End Sub

    <Fact>
    Public Sub EachSourceGetsItsOwnDestinationFolder()
        ' "%YEAR%" in the destination becomes the current year, and trailing slashes are added to
        ' the sources.
        Dim Job = NewJob("/backup/%YEAR%", "/data/Docs/", "/data/Pics", "/data/Backup/Pics")
        Assert.Equal(3, Job.SourceCount)
        ' ParsedSource counts from 1: index 2 is the second source, "/data/Pics" with a slash
        ' added.
        Assert.Equal("/data/Pics/", Job.ParsedSource(2))
        ' Each source's last folder name is appended to the parsed destination.
        Assert.Equal("/backup/" & Now.Year & "/Docs/", Job.ParsedDest(Job.ParsedSource(1)))
        Assert.Equal("/backup/" & Now.Year & "/Pics/", Job.ParsedDest("/data/Pics/"))
        Job.DestFolder = "/backup/Pics"
        ' A destination that already ends in the source's last folder name, "Pics", doesn't get
        ' that name a second time.
        Assert.Equal("/backup/Pics/", Job.ParsedDest("/data/Pics/"))
    End Sub
End Class
