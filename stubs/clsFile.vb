' Stand-in for the maker's Lorbeto file library: the file and folder calls that yCopy2 makes.
' Written from the program's calls.
Imports System.Text.RegularExpressions
Imports SJVars

Namespace Lorbeto

    Public Class clsFile
        Public Event Count(ByVal ItemCount As Long)
        Public Event Progress(ByVal ProgressString As String, ByVal Count As Long, ByVal Total As Long)
        Public Event FillingFolder(ByVal FolderName As String)

        Private ReadOnly cLog As clsLog
        Private mvarStopCopy As Boolean
        Private mvarStopFill As Boolean

        Public Sub New(ByVal Log As clsLog)
            cLog = Log
        End Sub

        Public Sub StopCopy()
            mvarStopCopy = True
        End Sub

        Public Sub StopFillfiles()
            mvarStopFill = True
        End Sub

#Region "Paths"
        Private Shared Function IsSlash(ByVal C As Char) As Boolean
            Return C = "\"c Or C = "/"c
        End Function

        Public Function AddSlashIfMissing(ByVal Folder As String) As String
            If Folder = "" OrElse IsSlash(Folder(Folder.Length - 1)) Then Return Folder
            Return Folder & Path.DirectorySeparatorChar
        End Function

        ''' <summary>
        ''' The last folder name of a folder path, with or without its trailing separator.
        ''' </summary>
        Public Function LastFolder(ByVal Folder As String) As String
            Folder = Folder.TrimEnd("\"c, "/"c)
            Return Folder.Substring(Folder.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)
        End Function

        ''' <summary>
        ''' The folder part of a file path, with its trailing separator.
        ''' </summary>
        Public Function PathOnly(ByVal Filename As String) As String
            Return Filename.Substring(0, Filename.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)
        End Function

        Public Function ExtOnly(ByVal Filename As String) As String
            Return Path.GetExtension(Filename).TrimStart("."c)
        End Function

        Public Function FileWithoutExt(ByVal Filename As String) As String
            Return Filename.Substring(0, Filename.Length - Path.GetExtension(Filename).Length)
        End Function

        ''' <summary>
        ''' The drive of a path: its letter on Windows, elsewhere the mount point that holds it.
        ''' </summary>
        Public Function DriveOnly(ByVal Folder As String) As String
            Dim Full As String = Path.GetFullPath(Folder)
            If Path.DirectorySeparatorChar = "\"c Then Return Path.GetPathRoot(Full).TrimEnd(":"c, "\"c)
            Dim Best As String = "/"
            For Each D As DriveInfo In DriveInfo.GetDrives()
                Dim Root As String = AddSlashIfMissing(D.RootDirectory.FullName)
                If AddSlashIfMissing(Full).StartsWith(Root) And Root.Length > Best.Length Then Best = Root
            Next
            Return Best
        End Function

        ''' <summary>
        ''' Free kilobytes on a drive given as "C:\", or on Unix as a mount point followed by ":\".
        ''' </summary>
        Public Function DiskFree(ByVal Drive As String) As Decimal
            If Path.DirectorySeparatorChar = "/"c And Drive.EndsWith(":\") Then Drive = Drive.Substring(0, Drive.Length - 2)
            Return CDec(New DriveInfo(Drive).AvailableFreeSpace / 1024)
        End Function
#End Region

#Region "Files and folders"
        Public Function FolderExists(ByVal Folder As String) As Boolean
            Return Folder <> "" AndAlso Directory.Exists(Folder)
        End Function

        Public Function FileExists(ByVal Filename As String) As Boolean
            Return File.Exists(Filename)
        End Function

        Public Sub MkMissingDir(ByVal Folder As String)
            Directory.CreateDirectory(Folder)
        End Sub

        ''' <summary>
        ''' True when the file is gone afterwards.
        ''' </summary>
        Public Function EraseFile(ByVal Filename As String) As Boolean
            Try
                If File.Exists(Filename) Then
                    File.SetAttributes(Filename, FileAttributes.Normal)
                    File.Delete(Filename)
                End If
                Return True
            Catch ex As Exception
                cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
                Return False
            End Try
        End Function

        Public Function EraseFolder(ByVal Folder As String, ByVal Recursive As Boolean) As Boolean
            Try
                If Directory.Exists(Folder) Then Directory.Delete(Folder, Recursive)
                Return True
            Catch ex As Exception
                cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Turns "*.txt;*.doc" into one case-blind test; "", "*" and "*.*" let every file through.
        ''' </summary>
        Private Function PatternTest(ByVal Patterns As String) As Regex
            Dim Parts As New List(Of String)
            For Each P As String In Split(Patterns, ";")
                P = P.Trim
                If P = "" Then Continue For
                If P = "*" Or P = "*.*" Then Return Nothing
                Parts.Add(Regex.Escape(P).Replace("\*", ".*").Replace("\?", "."))
            Next
            If Parts.Count = 0 Then Return Nothing
            Return New Regex("^(" & String.Join("|", Parts) & ")$", RegexOptions.IgnoreCase)
        End Function

        ''' <summary>
        ''' Adds the bare names of one folder's files that match the patterns and were modified
        ''' after AfterDate.
        ''' </summary>
        Private Function Fill(ByVal Folder As String, ByVal Patterns As String, ByVal Files As Collection, ByVal AfterDate As Date, ByVal FullPaths As Boolean) As Boolean
            Try
                Dim Test As Regex = PatternTest(Patterns)
                Dim Names As String() = Directory.GetFiles(Folder)
                Array.Sort(Names, StringComparer.Ordinal)
                For Each Name As String In Names
                    Dim Bare As String = Path.GetFileName(Name)
                    If Test IsNot Nothing AndAlso Not Test.IsMatch(Bare) Then Continue For
                    If File.GetLastWriteTime(Name) <= AfterDate Then Continue For
                    Files.Add(If(FullPaths, Name, Bare))
                Next
                Return True
            Catch ex As Exception
                cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
                Return False
            End Try
        End Function

        Public Function FillFiles(ByVal Folder As String, ByVal Patterns As String, ByVal Files As Collection) As Boolean
            Return Fill(Folder, Patterns, Files, Date.MinValue, False)
        End Function

        Public Function FillFilesAfterDate(ByVal Folder As String, ByVal Patterns As String, ByVal Files As Collection, ByVal AfterDate As Date) As Boolean
            Return Fill(Folder, Patterns, Files, AfterDate, False)
        End Function

        Public Function FillFilesRecursed(ByVal Folder As String, ByVal Patterns As String, ByVal Files As Collection) As Boolean
            Return FillFilesAfterDateRecursed(Folder, Patterns, Files, Date.MinValue)
        End Function

        ''' <summary>
        ''' Full paths of the matching files in the folder tree. Raises FillingFolder for each folder
        ''' and Count as the total grows; ends early after StopFillfiles.
        ''' </summary>
        Public Function FillFilesAfterDateRecursed(ByVal Folder As String, ByVal Patterns As String, ByVal Files As Collection, ByVal AfterDate As Date) As Boolean
            If mvarStopFill Then Return False
            RaiseEvent FillingFolder(Folder)
            Dim Result As Boolean = Fill(Folder, Patterns, Files, AfterDate, True)
            RaiseEvent Count(Files.Count)
            Dim SubFolders As New Collection
            If Not FillFolders(Folder, SubFolders) Then Return False
            For Each SubFolder As String In SubFolders
                If Not FillFilesAfterDateRecursed(AddSlashIfMissing(Folder) & SubFolder, Patterns, Files, AfterDate) Then Result = False
            Next
            Return Result And Not mvarStopFill
        End Function

        ''' <summary>
        ''' Adds the names of a folder's subfolders, each followed by the separator. False when the
        ''' folder can't be read.
        ''' </summary>
        Public Function FillFolders(ByVal Folder As String, ByVal Folders As Collection) As Boolean
            Try
                Dim Names As String() = Directory.GetDirectories(Folder)
                Array.Sort(Names, StringComparer.Ordinal)
                For Each Name As String In Names
                    Folders.Add(Path.GetFileName(Name) & Path.DirectorySeparatorChar)
                Next
                Return True
            Catch ex As Exception
                cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Drops the files whose extension is in a ";" list such as "mp3;gif" or "*.mp3;*.gif".
        ''' </summary>
        Public Sub RemoveFilesMatchingExt(ByVal Files As Collection, ByVal Extensions As String)
            Dim Exts As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each E As String In Split(Extensions, ";")
                E = E.Trim.TrimStart("*"c).TrimStart("."c)
                If E <> "" Then Exts.Add(E)
            Next
            For I As Integer = Files.Count To 1 Step -1
                If Exts.Contains(ExtOnly(CStr(Files(I)))) Then Files.Remove(I)
            Next
        End Sub

        ''' <summary>
        ''' Copies in blocks, raising Progress, and gives the copy the source's modified time. A
        ''' StopCopy leaves no part-written file and returns False.
        ''' </summary>
        Public Function CopyFile(ByVal Source As String, ByVal Dest As String) As Boolean
            Try
                If File.Exists(Dest) Then File.SetAttributes(Dest, FileAttributes.Normal)
                Using Inp As New FileStream(Source, FileMode.Open, FileAccess.Read), Outp As New FileStream(Dest, FileMode.Create, FileAccess.Write)
                    Dim Buffer(65535) As Byte
                    Dim Done As Long = 0
                    Do
                        Dim N As Integer = Inp.Read(Buffer, 0, Buffer.Length)
                        If N = 0 Then Exit Do
                        Outp.Write(Buffer, 0, N)
                        Done += N
                        RaiseEvent Progress("Copying " & Source, Done, Inp.Length)
                        If mvarStopCopy Then Exit Do
                    Loop
                End Using
                If mvarStopCopy Then
                    File.Delete(Dest)
                    Return False
                End If
                File.SetLastWriteTime(Dest, File.GetLastWriteTime(Source))
                Return True
            Catch ex As Exception
                cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
                Return False
            End Try
        End Function

        ''' <summary>
        ''' True when the first file was modified more than a second after the second: a copied
        ''' time may be rounded that much by the file system (here to the microsecond).
        ''' </summary>
        Public Function FirstFileNewer(ByVal First As String, ByVal Second As String) As Boolean
            Return (File.GetLastWriteTime(First) - File.GetLastWriteTime(Second)).TotalSeconds > 1
        End Function

        Public Sub SetFileDateTime(ByVal Filename As String, ByVal ModDate As Date)
            File.SetLastWriteTime(Filename, ModDate)
        End Sub
#End Region

#Region "Text files and running"
        Public Function ReadTextFile(ByVal Filename As String, ByRef Text As String) As Boolean
            Text = File.ReadAllText(Filename)
            Return True
        End Function

        Public Sub WriteTextFile(ByVal Filename As String, ByVal Text As String, ByVal Append As Boolean)
            If Append Then
                File.AppendAllText(Filename, Text)
            Else
                File.WriteAllText(Filename, Text)
            End If
        End Sub

        Public Sub WriteFileSysEncoded(ByVal Filename As String, ByVal Text As String)
            File.WriteAllText(Filename, Text, System.Text.Encoding.Default)
        End Sub

        Public Function OpenOutputStream(ByVal Filename As String) As StreamWriter
            Return New StreamWriter(Filename, False)
        End Function

        ''' <summary>
        ''' The file's lines, trimmed; blank ones only when KeepBlankLines is "True".
        ''' </summary>
        Public Function TextFileIntoCollection(ByVal Filename As String, ByVal KeepBlankLines As String) As Collection
            Dim Lines As New Collection
            For Each Line As String In File.ReadAllLines(Filename)
                If Line.Trim <> "" Or CBool(KeepBlankLines) Then Lines.Add(Line.Trim)
            Next
            Return Lines
        End Function

        ''' <summary>
        ''' Opens a file or web address with the desktop's default program: the shell on Windows,
        ''' xdg-open elsewhere.
        ''' </summary>
        Public Sub RunFile(ByVal Filename As String)
            If Path.DirectorySeparatorChar = "\"c Then
                Process.Start(New ProcessStartInfo(Filename) With {.UseShellExecute = True})
            Else
                Process.Start(New ProcessStartInfo("xdg-open", """" & Filename & """") With {.UseShellExecute = False})
            End If
        End Sub
#End Region
    End Class

    ''' <summary>
    ''' One file's details, and its content once loaded.
    ''' </summary>
    Public Class clsFileType
        Public strFileWithPath As String = ""
        Public strFilenameOnly As String = ""
        Public lFileSize As Long
        Public dFileModDate As Date
        Public strContent As Byte()

        Public Function ReadFileDetails(ByVal Filename As String) As Boolean
            Dim Info As New FileInfo(Filename)
            strFileWithPath = Info.FullName
            strFilenameOnly = Info.Name
            If Not Info.Exists Then Return False
            lFileSize = Info.Length
            dFileModDate = Info.LastWriteTime
            Return True
        End Function

        Public Function LoadContent() As Boolean
            Try
                strContent = File.ReadAllBytes(strFileWithPath)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class

    ''' <summary>
    ''' The folder that holds the program's settings: the program's own folder when the settings
    ''' file is already there, else the program's folder under the user's (or all users')
    ''' application data, made if missing.
    ''' </summary>
    Public Class clsFindSettingsFolder
        Private ReadOnly cLog As clsLog

        Public Sub New(ByVal Log As clsLog)
            cLog = Log
        End Sub

        Public Function FindSettingsFolder(ByVal SettingsFile As String, ByVal AllUsers As Boolean) As String
            Dim Prog As Reflection.Assembly = If(Reflection.Assembly.GetEntryAssembly(), Reflection.Assembly.GetCallingAssembly())
            Dim Folder As String = Path.GetDirectoryName(Prog.Location)
            If File.Exists(Path.Combine(Folder, SettingsFile)) Then Return Folder
            Folder = Environment.GetFolderPath(If(AllUsers, Environment.SpecialFolder.CommonApplicationData, Environment.SpecialFolder.ApplicationData))
            Folder = Path.Combine(Folder, Prog.GetName().Name)
            Directory.CreateDirectory(Folder)
            Return Folder
        End Function
    End Class
End Namespace

Namespace SJZip

    ''' <summary>
    ''' Stand-in for the maker's zip library: zips files under RootDirectory with the framework's
    ''' System.IO.Compression.
    ''' </summary>
    Public Class clsZip
        Public RootDirectory As String = ""

        Public Function Zip(ByVal ZipFile As String, ByVal Filename As String) As Boolean
            Try
                Dim EntryName As String = Filename
                If RootDirectory <> "" AndAlso Filename.StartsWith(RootDirectory) Then EntryName = Filename.Substring(RootDirectory.Length)
                If File.Exists(ZipFile) Then File.Delete(ZipFile)
                Using Archive As Compression.ZipArchive = Compression.ZipFile.Open(ZipFile, Compression.ZipArchiveMode.Create)
                    Compression.ZipFileExtensions.CreateEntryFromFile(Archive, Filename, EntryName.TrimStart("\"c, "/"c))
                End Using
                Return True
            Catch ex As Exception
                SJVars.clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
                Return False
            End Try
        End Function
    End Class
End Namespace
