Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Folders and files the tests make, and runs of the program and its copy engine.
''' </summary>
Friend Module Helpers
    Public Function NewFolder() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "yCopy2Tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    Public Function MakeFile(ByVal Folder As String, ByVal Name As String, Optional ByVal Size As Integer = 10, Optional ByVal Age As Double = 0) As String
        Dim Filename As String = Path.Combine(Folder, Name)
        Directory.CreateDirectory(Path.GetDirectoryName(Filename))
        Dim Content(Size - 1) As Byte
        Dim R As New Random(Name.GetHashCode())
        R.NextBytes(Content)
        File.WriteAllBytes(Filename, Content)
        File.SetLastWriteTime(Filename, Now.AddDays(-Age))
        Return Filename
    End Function

    ''' <summary>
    ''' The files under a folder, as paths relative to it with "/" between names, sorted.
    ''' </summary>
    Public Function Tree(ByVal Folder As String) As String()
        If Not Directory.Exists(Folder) Then Return New String() {}
        Dim Names As New List(Of String)
        For Each F As String In Directory.GetFiles(Folder, "*", SearchOption.AllDirectories)
            Names.Add(F.Substring(Folder.Length).TrimStart("/"c, "\"c).Replace("\", "/"))
        Next
        Names.Sort(StringComparer.Ordinal)
        Return Names.ToArray()
    End Function

    Public Function NewJob(ByVal Dest As String, ParamArray Sources() As String) As yCopy2.SJCopy.clsJob
        Dim Job As New yCopy2.SJCopy.clsJob
        Job.SetSource(String.Join(vbCrLf, Sources))
        Job.DestFolder = Dest
        Return Job
    End Function

    ''' <summary>
    ''' Runs the copy engine on a job, as DoCopy does, and waits for its end.
    ''' </summary>
    Public Function RunCopy(ByVal Job As yCopy2.SJCopy.clsJob, Optional ByVal Copy As yCopy2.SJCopy.clsXcopy = Nothing) As yCopy2.SJCopy.clsXcopy
        SynchronizationContext.SetSynchronizationContext(Nothing)
        If Copy Is Nothing Then Copy = New yCopy2.SJCopy.clsXcopy
        Dim Done As New ManualResetEvent(False)
        AddHandler Copy.FinishedCopy, Sub() Done.Set()
        Job.SetupFilteredFolders()
        Copy.StartCopy(Job)
        Assert.True(Done.WaitOne(60000), "the copy did not finish")
        Return Copy
    End Function

    ''' <summary>
    ''' Starts yCopy2.exe with its settings folder under ConfigHome and waits for it to end; the
    ''' exit code, or -1 when it was still running at the timeout and was ended.
    ''' </summary>
    Public Function RunProgram(ByVal ConfigHome As String, ByVal Arguments As String, Optional ByVal Seconds As Integer = 60) As Integer
        Dim Info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "yCopy2.exe") & """ " & Arguments)
        Info.UseShellExecute = False
        Info.EnvironmentVariables("XDG_CONFIG_HOME") = ConfigHome
        Using P As Process = Process.Start(Info)
            If P.WaitForExit(Seconds * 1000) Then Return P.ExitCode
            P.Kill()
            Return -1
        End Using
    End Function

    ''' <summary>
    ''' Calls a private member of frmMain, as its own handlers and menus call it.
    ''' </summary>
    Public Function CallPrivate(ByVal Frm As frmMain, ByVal Name As String, ParamArray Args() As Object) As Object
        Return GetType(frmMain).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Frm, Args)
    End Function

    ''' <summary>
    ''' Sets a private field of frmMain; a WithEvents field is a property, which hooks its handlers.
    ''' </summary>
    Public Sub SetPrivate(ByVal Frm As frmMain, ByVal Name As String, ByVal Value As Object)
        Dim Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim Prop As PropertyInfo = GetType(frmMain).GetProperty(Name, Flags)
        If Prop IsNot Nothing Then Prop.SetValue(Frm, Value) Else GetType(frmMain).GetField(Name, Flags).SetValue(Frm, Value)
    End Sub

    Public Function SettingsFolder(ByVal ConfigHome As String) As String
        Return Path.Combine(ConfigHome, "yCopy2")
    End Function
End Module
