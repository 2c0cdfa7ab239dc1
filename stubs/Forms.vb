' Stand-in for the maker's Lorbeto forms: the splash, the About box and the updater that yCopy2
' opens. Written from the program's calls.
Imports System.Net
Imports SJVars

Namespace Lorbeto

    Public Class frmSplash
        Inherits Form
        Public lblStatus As New Label

        Public Sub New(ByVal Picture As Image)
            Dim Pic As New PictureBox With {.Image = Picture, .SizeMode = PictureBoxSizeMode.AutoSize}
            FormBorderStyle = FormBorderStyle.None
            StartPosition = FormStartPosition.CenterScreen
            ShowInTaskbar = False
            lblStatus.Dock = DockStyle.Bottom
            lblStatus.TextAlign = ContentAlignment.MiddleCenter
            Controls.Add(Pic)
            Controls.Add(lblStatus)
            ClientSize = New Size(Pic.Width, Pic.Height + lblStatus.Height)
        End Sub
    End Class

    ''' <summary>
    ''' The program's name, version and maker.
    ''' </summary>
    Public Class frmAbout
        Inherits Form

        Public Sub New(ByVal Log As clsLog)
            Dim Info As Reflection.AssemblyName = Reflection.Assembly.GetEntryAssembly().GetName()
            Dim OK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
            Text = "About " & Info.Name
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            Controls.Add(New Label With {.Text = Info.Name & vbCrLf & "Version " & Info.Version.ToString & vbCrLf & "Lorbeto Software", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
            Controls.Add(OK)
            AcceptButton = OK
            AddHandler OK.Click, Sub() Close()
            ClientSize = New Size(280, 130)
        End Sub
    End Class

    ''' <summary>
    ''' Checks the web site for a newer version, shows its details and downloads the update. The
    ''' automatic check runs at most once a week (LastUpdateCheck) unless NoAutoUpdate is set.
    ''' </summary>
    Public Class frmUpdater
        Inherits Form
        Public Event NewVersionAvailable(ByVal VersionString As String)
        Public Event Status(ByVal Message As String)
        Public Event InstallFile(ByVal SaveToFolder As String, ByVal UpdateFilename As String)
        Public Event Finished()

        Private ReadOnly cSettings As clsSettings
        Private ReadOnly cLog As clsLog
        Private ReadOnly txtDetails As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill}

        Public Sub New(ByVal Settings As clsSettings, ByVal Log As clsLog)
            cSettings = Settings
            cLog = Log
            Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
            Buttons.Controls.Add(New Button With {.Text = "No", .DialogResult = DialogResult.No})
            Buttons.Controls.Add(New Button With {.Text = "Download", .DialogResult = DialogResult.Yes})
            Controls.Add(txtDetails)
            Controls.Add(Buttons)
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(420, 300)
        End Sub

        Public Function NoAutoCheck() As Boolean
            Return cSettings.sGet("NoAutoUpdate", False)
        End Function

        ''' <summary>
        ''' True when the last automatic check is a week old or more; the new check is remembered.
        ''' </summary>
        Public Function DoCheckNow() As Boolean
            If Now.Subtract(cSettings.sGet("LastUpdateCheck", Date.MinValue)).TotalDays < 7 Then Return False
            cSettings.sSet("LastUpdateCheck", Now)
            Return True
        End Function

        Public Sub CheckForUpdate(ByVal Suppress As Boolean, ByVal VersionLink As String, ByVal DetailsLink As String, ByVal UpdateFile As String, ByVal SaveToFolder As String, ByVal CurrentVersion As String, ByVal Product As String)
            Try
                RaiseEvent Status("Checking for a new version of " & Product)
                Dim Served As String = Fetch(VersionLink).Trim
                If New Version(Served) <= New Version(CurrentVersion) Then
                    RaiseEvent Status(Product & " " & CurrentVersion & " is the current version.")
                Else
                    RaiseEvent Status(Product & " " & Served & " is available.")
                    RaiseEvent NewVersionAvailable(Product & " " & Served)
                    If Not Suppress Then
                        Text = Product & " " & Served
                        txtDetails.Text = Fetch(DetailsLink).Replace(vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf) & vbCrLf & vbCrLf & "Download and install it when you leave " & Product & "?"
                        If ShowDialog() = DialogResult.Yes Then
                            Using Client As New WebClient
                                Client.DownloadFile(VersionLink.Substring(0, VersionLink.LastIndexOf("/"c) + 1) & UpdateFile, Path.Combine(SaveToFolder, UpdateFile))
                            End Using
                            RaiseEvent Status("The update is downloaded and starts when you leave " & Product & ".")
                            RaiseEvent InstallFile(SaveToFolder, UpdateFile)
                        End If
                    End If
                End If
            Catch ex As Exception
                cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
                RaiseEvent Status("Unable to check for updates: " & ex.Message)
            End Try
            RaiseEvent Finished()
        End Sub

        Private Function Fetch(ByVal Address As String) As String
            Dim Request As HttpWebRequest = CType(WebRequest.Create(Address), HttpWebRequest)
            Request.Timeout = 15000
            Using Response As WebResponse = Request.GetResponse(), Reader As New StreamReader(Response.GetResponseStream())
                Return Reader.ReadToEnd()
            End Using
        End Function
    End Class
End Namespace
