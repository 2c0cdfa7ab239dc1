Imports System.Reflection
Imports yCopy2.SJCopy

''' <summary>
''' Job files (clsJob.DataAsXML and CreateFromXML) and frmMain.ParseCommandLine.
''' </summary>
Public Class JobTests
    <Fact>
    Public Sub SavedJobLoadsBackTheSame()
        Dim Job = NewJob("/backup/%DATE%", "/data/One <&>", "/data/Two")
        Job.Sync = True
        Job.FilterIncludeExt = True
        Job.IncludeExt = "*.txt;*.doc"
        Job.FilterExcludeFolders = True
        Job.ExcludeFoldersString = "temp;obj"
        Job.FilterDate = True
        Job.AfterDate = New Date(2024, 3, 5)
        Job.Differential = True
        Job.DifferentialPrimaryFolder = "/full"

        Dim Loaded As New clsJob
        Assert.True(Loaded.CreateFromXML(Job.DataAsXML()))

        Assert.Equal(Job.DataAsXML(), Loaded.DataAsXML())
        Assert.Equal(2, Loaded.SourceCount)
        Assert.Equal("/data/One <&>/", Loaded.ParsedSource(1))
        Assert.True(Loaded.Sync)
        Assert.Equal(New Date(2024, 3, 5), Loaded.AfterDate)
    End Sub

    Private Function Parse(ByVal CommandLine As String) As frmMain
        Dim Frm As New frmMain
        GetType(frmMain).GetMethod("ParseCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Frm, {CommandLine})
        Return Frm
    End Function

    <Fact>
    Public Sub CommandLineSwitchesAndQuotesSetTheWindow()
        Using Frm = Parse("""/my data/src"" ""/backups/%YEAR%"" -sync -IGNORE-NOBACKUP -EXCLUDEFOLDERS=""/x y/names.txt"" -DIFFERENTIALPRIMARY=/full -AFTER=2024-03-05 EXT=*.txt;*.doc")
            Assert.Equal("/my data/src", Frm.txtSource.Text)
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
        Using Frm = Parse("/src /dest -DIFFERENTIALPRIMARY=/full")
            Assert.Equal("/src", Frm.txtSource.Text)
            Assert.Equal("/dest", Frm.txtDest.Text)
            Assert.Equal("/full", Frm.txtDifferentialPrimary.Text)
            Assert.False(Frm.chkSync.Checked)
            Assert.False(Frm.chkIncludeExt.Checked)
            Assert.False(Frm.chkNewerThan.Checked)
        End Using
    End Sub
End Class
