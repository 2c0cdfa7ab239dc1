Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' frmMain's own update check, with its Updater handlers, against the site replacement in
''' stubs/UpdateSite.
''' </summary>
Public Class UpdaterTests
    <Fact>
    Public Sub UpdateCheckShowsANewerVersionOrThatTheSiteIsUnreachable()
        Dim Free As New TcpListener(IPAddress.Loopback, 0)
        Free.Start()
        Dim Port As Integer = CType(Free.LocalEndpoint, IPEndPoint).Port
        Free.Stop()
        Dim SiteFolder As String = NewFolder()
        ' Newer than any assembly that the test host may report as the running version.
        File.WriteAllText(Path.Combine(SiteFolder, "yCopy2.txt"), "999.0.0.0" & vbLf)
        Dim Site As New UpdateSite(SiteFolder, "http://localhost:" & Port & "/")
        Dim cSettings As SJVars.clsSettings = SJVars.clsShared.cSettings
        cSettings.sSet("WebSite", "http://localhost:" & Port)
        cSettings.sSet("LastUpdateCheck", Now.AddDays(-8))
        Using Frm As New frmMain
            SetPrivate(Frm, "Updater", New Lorbeto.frmUpdater(cSettings, SJVars.clsShared.cLog))
            Site.Start()
            Try
                CallPrivate(Frm, "TimerUpdate_Tick", Frm, EventArgs.Empty)
                Assert.EndsWith(" 999.0.0.0 is available. Click here for details.", Frm.tsbStatus.Text)
            Finally
                Site.Stop()
            End Try
            CallPrivate(Frm, "CheckForUpdate", True, False)
            Assert.StartsWith("Unable to check for updates", Frm.tsbStatus.Text)
        End Using
        cSettings.sSet("WebSite", SJVars.clsWWW.DEFAULT_SITE)
    End Sub
End Class
