' Stand-in for the program's web site, which can't be had: serves the files of one folder (by
' default site/ beside this program) over HTTP on this machine, for the update check and the
' help pages. Usage: UpdateSite [folder] [address], address by default http://localhost:8765/
Imports System
Imports System.IO
Imports System.Net

Public Class UpdateSite
    Private ReadOnly Listener As New HttpListener
    Private ReadOnly Folder As String

    Public Sub New(ByVal SiteFolder As String, ByVal Address As String)
        Folder = SiteFolder
        Listener.Prefixes.Add(Address)
    End Sub

    Public Sub Start()
        Listener.Start()
        Listener.BeginGetContext(AddressOf Answer, Nothing)
    End Sub

    Public Sub [Stop]()
        Listener.Close()
    End Sub

    ''' <summary>
    ''' Sends the named file of the folder, or 404 when there is none.
    ''' </summary>
    Private Sub Answer(ByVal Result As IAsyncResult)
        Dim Context As HttpListenerContext
        Try
            Context = Listener.EndGetContext(Result)
            Listener.BeginGetContext(AddressOf Answer, Nothing)
        Catch ex As Exception
            Exit Sub
        End Try
        Dim Name As String = Path.GetFileName(Uri.UnescapeDataString(Context.Request.Url.AbsolutePath))
        Dim Filename As String = Path.Combine(Folder, Name)
        Try
            If Name <> "" AndAlso File.Exists(Filename) Then
                Dim Content As Byte() = File.ReadAllBytes(Filename)
                Context.Response.ContentLength64 = Content.Length
                Context.Response.OutputStream.Write(Content, 0, Content.Length)
            Else
                Context.Response.StatusCode = 404
            End If
        Finally
            Context.Response.Close()
        End Try
    End Sub

    Public Shared Sub Main(ByVal Args As String())
        Dim SiteFolder As String = If(Args.Length > 0, Args(0), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "site"))
        Dim Address As String = If(Args.Length > 1, Args(1), "http://localhost:8765/")
        Dim Site As New UpdateSite(SiteFolder, Address)
        Site.Start()
        Console.WriteLine("Serving " & SiteFolder & " at " & Address & "; Ctrl+C ends.")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Class
