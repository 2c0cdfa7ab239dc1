Imports System.Linq
Imports System.Windows.Forms
Imports yCopy2.SJCopy

''' <summary>
''' Job files saved and loaded through frmMain, and frmMain.ParseCommandLine.
''' </summary>
Public Class JobTests
    ''' <summary>
    ''' The boxes of the window that make a job: those FormToData reads and DataToForm sets.
    ''' </summary>
    Private Shared Function JobBoxes(ByVal Frm As frmMain) As Control()
        ' Eight boxes that hold text come first, then ten check boxes; Shown keeps this order, so
        ' two forms compare position by position.
        Return {Frm.txtSource, Frm.txtDest, Frm.lblAfterDate, Frm.txtExcludeFolderFile, Frm.txtExcludeFolders, Frm.txtExtensions, Frm.txtExcludeExt, Frm.txtDifferentialPrimary,
            Frm.chkSync, Frm.chkNewerThan, Frm.chkOnlyNewer, Frm.chkOverrideNoBackup, Frm.chkExcludeFolderInFile, Frm.chkExcludeFolders, Frm.chkIncludeExt, Frm.chkExcludeExt, Frm.chkDifferential, Frm.chkCountSource}
    End Function

    Private Shared Function Shown(ByVal Frm As frmMain) As String()
        ' Check boxes turn into "True" or "False", so every box fits one string array for a single
        ' Assert.Equal.
        Return JobBoxes(Frm).Select(Function(C) If(TypeOf C Is CheckBox, CStr(CType(C, CheckBox).Checked), C.Text)).ToArray()
    End Function

    <Fact>
    Public Sub SavedJobLoadsBackIntoEveryBox()
        Dim JobFile As String = Path.Combine(NewFolder(), "My Job.yCopy2")
        Dim Saved As String()
        Using Frm As New frmMain
            Dim Job As New clsJob
            ' FormToData fills the job in cJob, so a job the test holds goes there and is then
            ' turned into XML.
            SetPrivate(Frm, "cJob", Job)
            For Each Box In JobBoxes(Frm).OfType(Of CheckBox)()
                Box.Checked = True
            Next
            ' The characters that XML escapes, and a CrLf joining two sources, must both survive
            ' the save and the load.
            Frm.txtSource.Text = "/data/One <&>" & vbCrLf & "/data/Two"
            ' The placeholder is kept as typed, since after loading the box must show the same
            ' text.
            Frm.txtDest.Text = "/backup/%DATE%/"
            Frm.lblAfterDate.Text = New Date(2024, 3, 5)
            Frm.txtExcludeFolderFile.Text = "/names.txt"
            Frm.txtExcludeFolders.Text = "temp;obj"
            Frm.txtExtensions.Text = "*.txt;*.doc"
            Frm.txtExcludeExt.Text = "*.tmp"
            Frm.txtDifferentialPrimary.Text = "/full"
            ' Taken before FormToData, so the loaded form is compared with what was typed into the
            ' boxes.
            Saved = Shown(Frm)
            CallPrivate(Frm, "FormToData")
            File.WriteAllText(JobFile, Job.DataAsXML())
        End Using
        Using Frm As New frmMain
            SetPrivate(Frm, "cJob", New clsJob)
            CallPrivate(Frm, "LoadJob", JobFile)
            Assert.Equal(Saved, Shown(Frm))
        End Using
    End Sub

    Private Function Parse(ByVal CommandLine As String) As frmMain
        Dim Frm As New frmMain
        CallPrivate(Frm, "ParseCommandLine", CommandLine)
        Return Frm
    End Function

    <Fact>
    Public Sub CommandLineSwitchesAndQuotesSetTheWindow()
        ' Switches in mixed case, quoted paths with spaces and EXT= without a dash all set their
        ' boxes, as the checks below show.
        Using Frm = Parse("""/my data/src"" ""/backups/%YEAR%"" -sync -IGNORE-NOBACKUP -EXCLUDEFOLDERS=""/x y/names.txt"" -DIFFERENTIALPRIMARY=/full -AFTER=2024-03-05 EXT=*.txt;*.doc")
            Assert.Equal("/my data/src", Frm.txtSource.Text)
            ' Unlike a saved job, the command line replaces %YEAR% with the current year.
            Assert.Equal("/backups/" & Now.Year, Frm.txtDest.Text)
            Assert.True(Frm.chkSync.Checked)
            Assert.True(Frm.chkOverrideNoBackup.Checked)
            Assert.True(Frm.chkExcludeFolderInFile.Checked)
            Assert.Equal("/x y/names.txt", Frm.txtExcludeFolderFile.Text)
            Assert.True(Frm.chkDifferential.Checked)
            Assert.Equal("/full", Frm.txtDifferentialPrimary.Text)
            Assert.True(Frm.chkNewerThan.Checked)
            Assert.Equal(New Date(2024, 3, 5), DateValue(Frm.lblAfterDate.Text))
            Assert.True(Frm.chkIncludeExt.Checked)
            Assert.Equal("*.txt;*.doc", Frm.txtExtensions.Text)
        End Using
        ' Switches that are absent leave their check boxes unchecked.
        Using Frm = Parse("/src /dest -DIFFERENTIALPRIMARY=/full")
            Assert.Equal("/src", Frm.txtSource.Text)
            Assert.Equal("/dest", Frm.txtDest.Text)
            Assert.Equal("/full", Frm.txtDifferentialPrimary.Text)
            Assert.False(Frm.chkSync.Checked)
            Assert.False(Frm.chkIncludeExt.Checked)
            Assert.False(Frm.chkNewerThan.Checked)
        End Using
        ' A single switch after the destination must not be taken as the destination itself.
        Using Frm = Parse("/src /dest -EXCLUDEFOLDERS=/names.txt")
            Assert.Equal("/dest", Frm.txtDest.Text)
            Assert.Equal("/names.txt", Frm.txtExcludeFolderFile.Text)
        End Using
        Using Frm = Parse("/src /dest -AFTER=2024-03-05")
            Assert.Equal("/dest", Frm.txtDest.Text)
            Assert.Equal(New Date(2024, 3, 5), DateValue(Frm.lblAfterDate.Text))
        End Using
    End Sub
End Class
