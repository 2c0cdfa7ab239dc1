Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' The update check of Lorbeto.frmUpdater against the site replacement in stubs/UpdateSite, with
''' the links that cWWW builds from the WebSite setting, and the weekly rule of the automatic check.
''' </summary>
Public Class UpdaterTests
    Private ReadOnly cSettings As SJVars.clsSettings = SJVars.clsShared.cSettings

    Private Shared Function FreePort() As Integer
        Dim L As New TcpListener(IPAddress.Loopback, 0)
        L.Start()
        FreePort = CType(L.LocalEndpoint, IPEndPoint).Port
        L.Stop()
    End Function

    ''' <summary>
    ''' Checks as frmMain.CheckForUpdate does (suppressed, as the automatic check runs) and gives
    ''' the status lines and new versions reported.
    ''' </summary>
    Private Function Check(ByVal Version As String) As List(Of String)
        Dim Reports As New List(Of String)
        Using Updater As New Lorbeto.frmUpdater(cSettings, SJVars.clsShared.cLog)
            AddHandler Updater.Status, Sub(M As String) Reports.Add(M)
            AddHandler Updater.NewVersionAvailable, Sub(V As String) Reports.Add("NEW " & V)
            Dim cWWW = SJVars.clsShared.cWWW
            Updater.CheckForUpdate(True, cWWW.GenVersionLink("yCopy2", False), cWWW.GenDetailsLink("yCopy2", False), "yCopy2Upd.exe", NewFolder(), Version, "yCopy2")
        End Using
        Return Reports
    End Function

    <Fact>
    Public Sub UpdateCheckReportsNewerCurrentAndUnreachable()
        Dim Port As Integer = FreePort()
        Dim SiteFolder As String = NewFolder()
        File.WriteAllText(Path.Combine(SiteFolder, "yCopy2.txt"), "2.1.0.0" & vbLf)
        Dim Site As New UpdateSite(SiteFolder, "http://localhost:" & Port & "/")
        Site.Start()
        Try
            cSettings.sSet("WebSite", "http://localhost:" & Port)
            Assert.Contains("NEW yCopy2 2.1.0.0", Check("2.0.0.0"))
            Dim Current = Check("2.1.0.0")
            Assert.DoesNotContain(Current, Function(L) L.StartsWith("NEW"))
            Assert.Contains("yCopy2 2.1.0.0 is the current version.", Current)
        Finally
            Site.Stop()
        End Try
        Dim Failed = Check("2.0.0.0")
        Assert.StartsWith("Unable to check for updates", Failed(Failed.Count - 1))
        cSettings.sSet("WebSite", SJVars.clsWWW.DEFAULT_SITE)
    End Sub

    <Fact>
    Public Sub AutomaticCheckRunsAtMostWeeklyAndNotWhenTurnedOff()
        Using Updater As New Lorbeto.frmUpdater(cSettings, SJVars.clsShared.cLog)
            cSettings.sSet("LastUpdateCheck", Now.AddDays(-8))
            Assert.True(Updater.DoCheckNow())
            Assert.False(Updater.DoCheckNow())
            cSettings.sSet("LastUpdateCheck", Now.AddDays(-6))
            Assert.False(Updater.DoCheckNow())
            Assert.False(Updater.NoAutoCheck())
            cSettings.sSet("NoAutoUpdate", True)
            Assert.True(Updater.NoAutoCheck())
            cSettings.sSet("NoAutoUpdate", False)
        End Using
    End Sub
End Class
