' Stand-in for the maker's shared SJVars library: the shared helpers that yCopy2 calls (log,
' settings, delays, dates, text, pickers, web links). Written from the program's calls.
Imports System.Reflection
Imports System.Threading

Namespace SJVars

    ''' <summary>
    ''' The helpers every part of the program shares.
    ''' </summary>
    Public Class clsShared
        Public Shared DataPath As String = ""
        Public Shared cLog As New clsLog
        Public Shared cSettings As New clsSettings
        Public Shared cDelay As New clsDelay
        Public Shared cDateSubs As New clsDateSubs
        Public Shared cGetDate As New clsGetDate
        Public Shared cSubs As New clsSubs
        Public Shared cText As New clsText
        Public Shared cMath As New clsMath
        Public Shared cWWW As New clsWWW
        Public Shared cHelp As New clsHelp
        Public Shared cFileSel As New clsFileSel
        Public Shared cSpecialFolders As New clsSpecialFolders
        Public Shared cHtml As New clsHtml
    End Class

    ''' <summary>
    ''' Collects actions in memory and appends them to the log file on WriteActionsToLog. Safe to
    ''' call from worker threads.
    ''' </summary>
    Public Class clsLog
        Private ReadOnly Lock As New Object
        Private ReadOnly Actions As New List(Of String)
        Private LogFile As String = Path.Combine(Path.GetTempPath(), "log.txt")

        Public Sub OverrideLogFilename(ByVal Filename As String)
            LogFile = Filename
        End Sub

        Public Function CurrentLogFilename() As String
            Return LogFile
        End Function

        Public Sub AddAction(ByVal Action As String, ByVal Detail1 As String, ByVal Detail2 As String)
            SyncLock Lock
                Actions.Add(Format(Now, "yyyy-MM-dd HH:mm:ss") & " " & Trim(Action & " " & Detail1 & " " & Detail2))
            End SyncLock
        End Sub

        Public Sub AddAction(ByVal Action As String, ByVal Method As MethodBase)
            AddAction(Action, "in " & MethodName(Method), "")
        End Sub

        Public Sub AddAction(ByVal Ex As Exception, ByVal Method As MethodBase)
            AddAction("Error: " & Ex.Message, "in " & MethodName(Method), "")
        End Sub

        Public Sub AddAction(ByVal Er As ErrObject, ByVal Method As MethodBase)
            AddAction("Error " & Er.Number & ": " & Er.Description, "in " & MethodName(Method), "")
        End Sub

        ''' <summary>
        ''' Appends one line to the log file at once, the date and time in front when asked.
        ''' </summary>
        Public Sub LogEvent(ByVal EventText As String, ByVal TimeStamp As Boolean)
            If TimeStamp Then EventText = Format(Now, "yyyy-MM-dd HH:mm:ss") & " " & EventText
            WriteLines(New List(Of String) From {EventText})
        End Sub

        Public Sub LogEvent(ByVal Ex As Exception, ByVal TimeStamp As Boolean)
            LogEvent("Error: " & Ex.ToString, TimeStamp)
        End Sub

        Public Sub WriteActionsToLog()
            Dim Pending As List(Of String)
            SyncLock Lock
                Pending = New List(Of String)(Actions)
                Actions.Clear()
            End SyncLock
            WriteLines(Pending)
        End Sub

        Private Sub WriteLines(ByVal Lines As List(Of String))
            SyncLock Lock
                Try
                    File.AppendAllLines(LogFile, Lines)
                Catch ex As Exception
                End Try
            End SyncLock
        End Sub

        Private Function MethodName(ByVal Method As MethodBase) As String
            If Method Is Nothing Then Return "?"
            Return Method.DeclaringType.Name & "." & Method.Name
        End Function
    End Class

    ''' <summary>
    ''' Settings kept as key=value lines in one file.
    ''' </summary>
    Public Class clsSettings
        Private ReadOnly Values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Public Sub LoadSettings(ByVal Filename As String)
            SyncLock Values
                Values.Clear()
                If Not File.Exists(Filename) Then Exit Sub
                For Each Line As String In File.ReadAllLines(Filename)
                    Dim I As Integer = Line.IndexOf("="c)
                    If I > 0 Then Values(Line.Substring(0, I)) = Line.Substring(I + 1)
                Next
            End SyncLock
        End Sub

        Public Sub SaveSettings(ByVal Filename As String)
            Dim Lines As New List(Of String)
            SyncLock Values
                For Each Pair As KeyValuePair(Of String, String) In Values
                    Lines.Add(Pair.Key & "=" & Pair.Value)
                Next
            End SyncLock
            File.WriteAllLines(Filename, Lines)
        End Sub

        ''' <summary>
        ''' The stored value in the type of the default, or the default when unset or unreadable.
        ''' </summary>
        Public Function sGet(Of T)(ByVal Key As String, ByVal DefaultValue As T) As T
            Dim Value As String = Nothing
            SyncLock Values
                If Not Values.TryGetValue(Key, Value) Then Return DefaultValue
            End SyncLock
            Try
                If GetType(T) = GetType(Date) Then Return CType(CObj(Date.Parse(Value, Globalization.CultureInfo.InvariantCulture)), T)
                Return CType(Convert.ChangeType(Value, GetType(T), Globalization.CultureInfo.InvariantCulture), T)
            Catch ex As Exception
                Return DefaultValue
            End Try
        End Function

        Public Sub sSet(ByVal Key As String, ByVal Value As Object)
            Dim Text As String
            If TypeOf Value Is Date Then
                Text = CDate(Value).ToString("s", Globalization.CultureInfo.InvariantCulture)
            Else
                Text = Convert.ToString(Value, Globalization.CultureInfo.InvariantCulture)
            End If
            SyncLock Values
                Values(Key) = Text
            End SyncLock
        End Sub

        ''' <summary>
        ''' Puts the form where StoreWindowSettings left it; with WithSize also its size and state.
        ''' </summary>
        Public Sub ReadWindowSettings(ByVal Section As String, ByVal Frm As Form, ByVal WithSize As Boolean)
            If sGet(Section & ".Left", "") = "" Then Exit Sub
            Frm.StartPosition = FormStartPosition.Manual
            If WithSize Then
                Frm.Bounds = New Rectangle(sGet(Section & ".Left", 0), sGet(Section & ".Top", 0), sGet(Section & ".Width", Frm.Width), sGet(Section & ".Height", Frm.Height))
                If sGet(Section & ".Maximized", False) Then Frm.WindowState = FormWindowState.Maximized
            Else
                Frm.Location = New Point(sGet(Section & ".Left", 0), sGet(Section & ".Top", 0))
            End If
        End Sub

        Public Sub StoreWindowSettings(ByVal Section As String, ByVal Frm As Form)
            Dim Bounds As Rectangle = Frm.Bounds
            If Frm.WindowState <> FormWindowState.Normal Then Bounds = Frm.RestoreBounds
            sSet(Section & ".Left", Bounds.Left)
            sSet(Section & ".Top", Bounds.Top)
            sSet(Section & ".Width", Bounds.Width)
            sSet(Section & ".Height", Bounds.Height)
            sSet(Section & ".Maximized", Frm.WindowState = FormWindowState.Maximized)
        End Sub
    End Class

    ''' <summary>
    ''' Waits and message pumping. Off the window's thread (the copy, cleanup and count workers run
    ''' on pool threads) nothing is pumped: the caller only yields.
    ''' </summary>
    Public Class clsDelay
        Private LastEvents As Date = Date.MinValue

        Public Sub Delay(ByVal Seconds As Double)
            Dim Until As Date = Now.AddSeconds(Seconds)
            Do While Now < Until
                DoEvents()
                Thread.Sleep(10)
            Loop
        End Sub

        Public Sub DoEvents()
            If Thread.CurrentThread.IsThreadPoolThread Then
                Thread.Sleep(1)
            Else
                Application.DoEvents()
            End If
        End Sub

        Public Sub DoEventsForced()
            If Not Thread.CurrentThread.IsThreadPoolThread Then Application.DoEvents()
        End Sub

        ''' <summary>
        ''' Called often from loops: pumps at most ten times a second.
        ''' </summary>
        Public Sub RegularDoEvents()
            If Thread.CurrentThread.IsThreadPoolThread Then
                Thread.Sleep(0)
            ElseIf (Now - LastEvents).TotalMilliseconds >= 100 Then
                LastEvents = Now
                Application.DoEvents()
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Dates as the window shows them, and the date variables of destinations and command lines:
    ''' %DATE% (yyyy-MM-dd), %YEAR%, %MONTH%, %DAY% and %DAYNAME%.
    ''' </summary>
    Public Class clsDateSubs
        Public Function ShortFormatDate(ByVal Value As Object) As String
            Return CDate(Value).ToShortDateString()
        End Function

        Public Function ConvertMyDateVar(ByVal Text As String) As String
            Dim Today As Date = Now
            Text = Replace(Text, "%DATE%", Today.ToString("yyyy-MM-dd"), 1, -1, CompareMethod.Text)
            Text = Replace(Text, "%YEAR%", Today.ToString("yyyy"), 1, -1, CompareMethod.Text)
            Text = Replace(Text, "%MONTH%", Today.ToString("MM"), 1, -1, CompareMethod.Text)
            Text = Replace(Text, "%DAYNAME%", Today.DayOfWeek.ToString(), 1, -1, CompareMethod.Text)
            Return Replace(Text, "%DAY%", Today.ToString("dd"), 1, -1, CompareMethod.Text)
        End Function
    End Class

    ''' <summary>
    ''' A date dialog. Cancel gives the date whose OLE Automation value is 0.
    ''' </summary>
    Public Class clsGetDate
        Public Function GetDate(ByVal Prompt As String, ByVal Start As Date) As Date
            Using Frm As New Form, Picker As New DateTimePicker, OK As New Button, Cancel As New Button
                Frm.Text = Prompt
                Frm.FormBorderStyle = FormBorderStyle.FixedDialog
                Frm.StartPosition = FormStartPosition.CenterParent
                Picker.Format = DateTimePickerFormat.Short
                Picker.Value = Start
                Picker.SetBounds(8, 8, 170, 24)
                OK.Text = "OK"
                OK.DialogResult = DialogResult.OK
                Cancel.Text = "Cancel"
                Cancel.DialogResult = DialogResult.Cancel
                OK.SetBounds(8, 40, 80, 26)
                Cancel.SetBounds(98, 40, 80, 26)
                Frm.Controls.AddRange(New Control() {Picker, OK, Cancel})
                Frm.AcceptButton = OK
                Frm.CancelButton = Cancel
                Frm.ClientSize = New Size(186, 74)
                If Frm.ShowDialog() = DialogResult.OK Then Return Picker.Value.Date
                Return Date.FromOADate(0)
            End Using
        End Function
    End Class

    Public Class clsSubs
        Public Sub BusyBGmouse()
            SetCursor(Cursors.AppStarting)
        End Sub

        Public Sub NormalMouse()
            SetCursor(Cursors.Default)
        End Sub

        Private Sub SetCursor(ByVal C As Cursor)
            For Each Frm As Form In Application.OpenForms
                Frm.Cursor = C
            Next
        End Sub
    End Class

    Public Class clsText
        ''' <summary>
        ''' Equal text, ignoring case and outer blanks.
        ''' </summary>
        Public Function StringsEqual(ByVal A As String, ByVal B As String) As Boolean
            Return String.Equals(Trim(A), Trim(B), StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>
        ''' True when Within holds Find, ignoring case.
        ''' </summary>
        Public Function StringContains(ByVal Find As String, ByVal Within As String) As Boolean
            Return Within.IndexOf(Find, StringComparison.OrdinalIgnoreCase) >= 0
        End Function

        Public Function RemoveDblCRLF(ByVal Text As String) As String
            Do While Text.Contains(vbCrLf & vbCrLf)
                Text = Text.Replace(vbCrLf & vbCrLf, vbCrLf)
            Loop
            Return Text
        End Function

        Public Sub RemoveCRLFFromEnd(ByRef Text As String)
            Do While Text.EndsWith(vbCrLf)
                Text = Text.Substring(0, Text.Length - 2)
            Loop
        End Sub

        Public Sub RemoveCRLFFromStart(ByRef Text As String)
            Do While Text.StartsWith(vbCrLf)
                Text = Text.Substring(2)
            Loop
        End Sub
    End Class

    Public Class clsMath
        Public Function SetToMax(ByVal A As Integer, ByVal B As Integer) As Integer
            Return Math.Max(A, B)
        End Function
    End Class

    Public Class clsSpecialFolders
        Public ReadOnly Property MyDocsFolder() As String
            Get
                Return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Values between tags, with the markup characters escaped, so what is saved loads back the
    ''' same.
    ''' </summary>
    Public Class clsHtml
        Public Function Enclose(ByVal Value As String, ByVal StartTag As String, ByVal EndTag As String) As String
            Return StartTag & Net.WebUtility.HtmlEncode(Value) & EndTag
        End Function

        Public Function EncloseBool(ByVal Value As Boolean, ByVal StartTag As String, ByVal EndTag As String) As String
            Return Enclose(Value.ToString(), StartTag, EndTag)
        End Function

        Public Function EncloseDate(ByVal Value As Date, ByVal StartTag As String, ByVal EndTag As String) As String
            Return Enclose(Value.ToString("o", Globalization.CultureInfo.InvariantCulture), StartTag, EndTag)
        End Function

        ''' <summary>
        ''' The text between the first StartTag and the EndTag after it; "" when either is missing.
        ''' </summary>
        Public Function ExtractString(ByVal Data As String, ByVal StartTag As String, ByVal EndTag As String) As String
            Dim I As Integer = Data.IndexOf(StartTag, StringComparison.OrdinalIgnoreCase)
            If I < 0 Then Return ""
            I += StartTag.Length
            Dim J As Integer = Data.IndexOf(EndTag, I, StringComparison.OrdinalIgnoreCase)
            If J < 0 Then Return ""
            Return Net.WebUtility.HtmlDecode(Data.Substring(I, J - I))
        End Function

        Public Function ExtractBool(ByVal Data As String, ByVal StartTag As String, ByVal EndTag As String) As Boolean
            Return String.Equals(ExtractString(Data, StartTag, EndTag).Trim, "True", StringComparison.OrdinalIgnoreCase)
        End Function

        Public Function ExtractDate(ByVal Data As String, ByVal StartTag As String, ByVal EndTag As String) As Date
            Dim Value As Date
            Date.TryParse(ExtractString(Data, StartTag, EndTag), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.RoundtripKind, Value)
            Return Value
        End Function
    End Class

    ''' <summary>
    ''' Folder and file pickers; each gives "" on Cancel.
    ''' </summary>
    Public Class clsFileSel
        Public Function GetPath(ByVal StartFolder As String, ByVal Title As String, ByVal ShowNewFolderButton As Boolean) As String
            Using Dlg As New FolderBrowserDialog
                Dlg.Description = Title
                Dlg.SelectedPath = StartFolder
                Dlg.ShowNewFolderButton = ShowNewFolderButton
                If Dlg.ShowDialog() = DialogResult.OK Then Return Dlg.SelectedPath
            End Using
            Return ""
        End Function

        Public Function GetOutputFilename(ByVal Title As String, ByVal StartFolder As String, ByVal DefaultName As String, ByVal Pattern As String) As String
            Using Dlg As New SaveFileDialog
                Return Ask(Dlg, Title, StartFolder, Pattern, DefaultName)
            End Using
        End Function

        Public Function AskForFilename(ByVal Title As String, ByVal StartFolder As String, ByVal Pattern As String) As String
            Using Dlg As New OpenFileDialog
                Return Ask(Dlg, Title, StartFolder, Pattern, "")
            End Using
        End Function

        Private Function Ask(ByVal Dlg As FileDialog, ByVal Title As String, ByVal StartFolder As String, ByVal Pattern As String, ByVal DefaultName As String) As String
            Dlg.Title = Title
            Dlg.InitialDirectory = StartFolder
            Dlg.FileName = DefaultName
            Dlg.Filter = Pattern & "|" & Pattern & "|*.*|*.*"
            If Dlg.ShowDialog() = DialogResult.OK Then Return Dlg.FileName
            Return ""
        End Function
    End Class

    ''' <summary>
    ''' Addresses on the program's web site. The site's address is the WebSite setting, which
    ''' points at this machine (stubs/UpdateSite serves it); pages open in the default browser.
    ''' </summary>
    Public Class clsWWW
        Public Const DEFAULT_SITE As String = "http://localhost:8765/"

        Public Function SiteAddress() As String
            Dim Site As String = clsShared.cSettings.sGet("WebSite", DEFAULT_SITE)
            If Not Site.EndsWith("/") Then Site &= "/"
            Return Site
        End Function

        Public Function GenVersionLink(ByVal ProgName As String, ByVal Beta As Boolean) As String
            Return SiteAddress() & ProgName & If(Beta, "Beta", "") & ".txt"
        End Function

        Public Function GenDetailsLink(ByVal ProgName As String, ByVal Beta As Boolean) As String
            Return SiteAddress() & ProgName & If(Beta, "Beta", "") & "Details.txt"
        End Function

        Public Sub ShowWhyFree()
            VisitLorbetoCom("whyfree.html")
        End Sub

        Public Sub VisitLorbetoCom(ByVal Page As String)
            OpenInBrowser(SiteAddress() & Page)
        End Sub

        Friend Sub OpenInBrowser(ByVal Address As String)
            Try
                Call New Lorbeto.clsFile(clsShared.cLog).RunFile(Address)
            Catch ex As Exception
                clsShared.cLog.AddAction(ex, MethodBase.GetCurrentMethod())
            End Try
        End Sub
    End Class

    Public Class clsHelp
        ''' <summary>
        ''' Opens the program's manual page on the web site.
        ''' </summary>
        Public Sub ShowHelp()
            clsShared.cWWW.OpenInBrowser(clsShared.cWWW.SiteAddress() & Reflection.Assembly.GetEntryAssembly().GetName().Name & "Manual.html")
        End Sub
    End Class
End Namespace
