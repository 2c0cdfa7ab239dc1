Imports yCopy2.SJCopy

''' <summary>
''' The program as its users start it, yCopy2.exe with and without a command line, and close its window.
''' </summary>
Public Class ProgramTests
    <Fact>
    Public Sub StartsAndKeepsRunningWithItsLogInTheSettingsFolder()
        Dim Home As String = NewFolder()
        ' With no command line the window stays open, so after 6 seconds RunProgram ends it and
        ' returns -1.
        Assert.Equal(-1, RunProgram(Home, "", 6))
        Dim Log As String = File.ReadAllText(Path.Combine(SettingsFolder(Home), "log.txt"))
        Assert.Contains("yCopy started", Log)
    End Sub

    <Fact>
    Public Sub UnattendedRunCopiesExitsAndKeepsTheSettingsAndWindowPlace()
        Dim Home As String = NewFolder(), Root As String = NewFolder()
        Directory.CreateDirectory(SettingsFolder(Home))
        Dim Ini As String = Path.Combine(SettingsFolder(Home), "settings.ini")
        ' These window and cache values must still be in settings.ini after the unattended run.
        File.WriteAllLines(Ini, {"Main.Left=60", "Main.Top=40", "Main.Width=760", "Main.Height=620", "CacheMem=5"})
        MakeFile(Path.Combine(Root, "My Docs"), "a.txt")
        MakeFile(Path.Combine(Root, "My Docs"), "sub/b.txt")
        MakeFile(Path.Combine(Root, "My Docs"), "c.doc")
        ' %DATE% expands to this yyyy-MM-dd folder; -SYNC must erase stale.txt, which the source
        ' lacks.
        MakeFile(Path.Combine(Root, "Dest", Now.ToString("yyyy-MM-dd"), "My Docs"), "stale.txt")

        Dim Code As Integer = RunProgram(Home, """" & Path.Combine(Root, "My Docs") & """ """ & Path.Combine(Root, "Dest", "%DATE%") & """ -SYNC EXT=*.txt")

        Assert.Equal(0, Code)
        ' c.doc is kept out by EXT=*.txt, and stale.txt is erased by the sync.
        Assert.Equal({"a.txt", "sub/b.txt"}, Tree(Path.Combine(Root, "Dest", Now.ToString("yyyy-MM-dd"), "My Docs")))
        Dim Settings As String() = File.ReadAllLines(Ini)
        For Each Line As String In {"Main.Left=60", "Main.Top=40", "Main.Width=760", "Main.Height=620", "CacheMem=5"}
            Assert.Contains(Line, Settings)
        Next
    End Sub

    <Fact>
    Public Sub UnattendedRunOfASavedJobCopiesEverySource()
        Dim Home As String = NewFolder(), Root As String = NewFolder()
        MakeFile(Path.Combine(Root, "One"), "a.txt")
        MakeFile(Path.Combine(Root, "Two"), "deep/b.txt", 70000)
        Dim Job = NewJob(Path.Combine(Root, "Dest"), Path.Combine(Root, "One"), Path.Combine(Root, "Two"))
        Dim JobFile As String = Path.Combine(Root, "My Job.yCopy2")
        File.WriteAllText(JobFile, Job.DataAsXML())

        ' The only argument is the job file, and each of its two sources lands in a folder named
        ' after it.
        Assert.Equal(0, RunProgram(Home, """" & JobFile & """"))

        Assert.Equal({"One/a.txt", "Two/deep/b.txt"}, Tree(Path.Combine(Root, "Dest")))
    End Sub

    <Fact>
    Public Sub UnattendedRunWithAMissingSourceWritesAnErrorlog()
        Dim Home As String = NewFolder(), Root As String = NewFolder()

        ' A missing source still ends with exit code 0, and the error goes to an Errorlog file in
        ' the settings folder.
        Assert.Equal(0, RunProgram(Home, """" & Path.Combine(Root, "Missing") & """ """ & Path.Combine(Root, "Dest") & """"))

        Dim Logs As String() = Directory.GetFiles(SettingsFolder(Home), "Errorlog *.txt")
        Assert.Single(Logs)
        Assert.Contains("Source folder " & Path.Combine(Root, "Missing") & "/ not found.", File.ReadAllText(Logs(0)))
        ' No destination folder is made when the source is missing.
        Assert.False(Directory.Exists(Path.Combine(Root, "Dest")))
    End Sub

    <Fact>
    Public Sub ACountedCopyShowsFilesDoneAndTimeLeft()
        Dim Root As String = NewFolder()
        For Q As Integer = 1 To 5
            MakeFile(Path.Combine(Root, "Src"), "f" & Q & ".txt")
        Next
        Dim Copy = RunCopy(NewJob(Path.Combine(Root, "Dest"), Path.Combine(Root, "Src")))
        Using Frm As New frmMain
            Frm.txtDest.Text = Root
            SetPrivate(Frm, "cCopyFolder", Copy)
            ' Sets the form as if counting had found 50 files and the copy had started ten seconds
            ' before; Timer gives seconds since midnight.
            SetPrivate(Frm, "CountDone", True)
            SetPrivate(Frm, "CopyRunning", True)
            SetPrivate(Frm, "TotalFileCount", 50)
            SetPrivate(Frm, "StartTime", CSng(Microsoft.VisualBasic.Timer - 10))
            CallPrivate(Frm, "ShowInfo")
            ' The five files the copy finished give "5 of 50"; only the form of the remaining time
            ' is checked.
            Assert.Matches("^5 of 50 files done\. Approx \d+ seconds remaining\.$", Frm.tsbCopy.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingTheWindowDuringARunOnlyHidesIt()
        Dim Frm As New frmMain
        ' A handle without Show, which would load the form with the test host's command line.
        Assert.NotEqual(IntPtr.Zero, Frm.Handle)
        ' While a run is on, Close only hides the window and keeps it.
        SetPrivate(Frm, "Running", True)
        Frm.Close()
        Assert.False(Frm.IsDisposed)
        Assert.False(Frm.Visible)
        ' Once no run is on, Close ends and disposes the form.
        SetPrivate(Frm, "Running", False)
        Frm.Close()
        Assert.True(Frm.IsDisposed)
    End Sub
End Class
