Imports Lorbeto
Imports SJVars.clsShared

''' <summary>
''' One backup job's settings. Saves and loads them as tagged text and decides which folders and
''' files a run skips.
''' </summary>
Namespace SJCopy
Public Class clsJob
    ''' <summary>
    ''' Stays empty until SetupFilteredFolders loads it.
    ''' </summary>
    Private cExcludeFolders As New clsExcludeFolders    'Handles filters for excluded folders
    Private mvarSourceFolder As String = ""             'Folders to copy, one a line, as typed
    Private mvarDestFolder As String = ""               'Destination folder
    Private mvarFilterExcludeFolders As Boolean         'Whether this file filters out folders
    Private mvarExcludeFoldersString As String = ""     'String of ; delimited fragments to filter folder names, e.g. "Temp;EIS Client;Mini DVD"
    Private mvarExcludeFoldersFile As String = ""       'Optional file containing String of ; delimited fragments to filter folder names, e.g. "Temp;EIS Client;Mini DVD"
    Private mvarFilterExcludeExt As Boolean             'Whether this file filters out certain extensions
    Private mvarExcludeExt As String = ""               'String of ; delimited fragments to filter file extensions, e.g. "mp3;gif"
    Private mvarFilterIncludeExt As Boolean             'Whether this file filters in only certain extensions
    Private mvarIncludeExt As String = ""               'String of ; delimited fragments to filter file extensions, e.g. "mp3;gif"
    Private mvarFilterDate As Boolean                   'Whether this file filters out files that were not created/modified after a certain date
    Private mvarAfterDate As DateTime                   'Date to filter on fi the above is true
    Private mvarOnlyCopyNewer As Boolean                  'Whether this filters out files that already exist in the destination
    Private mvarSync As Boolean                             'Tests the time and size of both source and destination file and only copies if dates are different
    Private mvarDoCount As Boolean                      'Used when the job is run from the command line, to specify whether, at the end of the run, the number of files in the source and destination are the same.
    Private mvarIgnoreNoBackupYCP As Boolean            'Used when the job is run from the command line with the /X command
    Private mvarDifferential As Boolean                 'Copy only copies changed compressed files from source to compressed parts in dest. For .ycp only
    Private mvarDifferentialPrimaryFolder As String = ""    'Folder with primary .ycp in it to compare for a differential
    Private cFile As New clsFile(cLog)                  'Handles file operations, e.g LastFolder()

    ''' <summary>
    ''' Date variables are substituted first, then the source folder name is added, then the path is
    ''' made absolute.
    ''' </summary>
    Public ReadOnly Property ParsedDest(ByVal Source As String) As String              'Parsed version of DestFolder - with substitutions for date vars 
        Get
            Dim strResult As String = cDateSubs.ConvertMyDateVar(mvarDestFolder)

            ' The slash must be added before AddSourceToDest, which joins the two strings
            ' directly.
            strResult = cFile.AddSlashIfMissing(strResult)
            strResult = AddSourceToDest(strResult, Source)

            'You can't save a drive as c:\folder with JOC will parse as c:\source\c:\folder.
            If IO.Path.IsPathRooted(strResult) = False Then
                ' A relative path is resolved against the process's current directory, so the same
                ' job can point at different folders depending on where it was started.
                strResult = IO.Path.GetFullPath(strResult)
            End If 'rooted

            ParsedDest = strResult

        End Get
    End Property
    ''' <summary>
    ''' Built the same way as ParsedDest, so the source folder name is also appended here.
    ''' </summary>
    Public ReadOnly Property ParsedDifferentialPrimary(ByVal Source As String) As String              'Parsed version of DifferentialPrimaryFolder - with substitutions for date vars 
        Get
            Dim strResult As String = cDateSubs.ConvertMyDateVar(mvarDifferentialPrimaryFolder)

            strResult = cFile.AddSlashIfMissing(strResult)
            strResult = AddSourceToDest(strResult, Source)

            'You can't save a drive as c:\folder with JOC will parse as c:\source\c:\folder.
            If IO.Path.IsPathRooted(strResult) = False Then
                strResult = IO.Path.GetFullPath(strResult)
            End If 'rooted

            ParsedDifferentialPrimary = strResult

        End Get
    End Property
    Public Sub SetSource(ByVal vData As String)     'Folders to copy, one a line
        mvarSourceFolder = vData
    End Sub
    Public ReadOnly Property JoinedSourceRaw() As String
        Get
            JoinedSourceRaw = mvarSourceFolder
        End Get
    End Property
    ''' <summary>
    ''' The source lines, blank ones dropped, each ending with the path separator.
    ''' </summary>
    Public ReadOnly Property ParsedSources() As Collection
        Get
            ParsedSources = New Collection
            For Each strLine As String In Split(Replace(mvarSourceFolder, vbCr, vbLf), vbLf)
                If strLine.Trim <> "" Then ParsedSources.Add(cFile.AddSlashIfMissing(strLine.Trim))
            Next
        End Get
    End Property
    Public ReadOnly Property ParsedSource(ByVal Index As Integer) As String
        Get
            ParsedSource = ParsedSources(Index)
        End Get
    End Property
    Public ReadOnly Property SourceCount() As Integer
        Get
            SourceCount = ParsedSources.Count
        End Get
    End Property
    ''' <summary>
    ''' Write only. Read the raw value through UnparsedDestFolder and the resolved path through
    ''' ParsedDest.
    ''' </summary>
    Public WriteOnly Property DestFolder() As String        'Destination folder
        Set(ByVal vData As String)
            mvarDestFolder = vData
        End Set
    End Property
    Public ReadOnly Property UnparsedDestFolder() As String        'Destination folder
        Get
            UnparsedDestFolder = mvarDestFolder
        End Get
    End Property
    Public Property FilterExcludeFolders() As Boolean   'Whether this file filters out folders
        Get
            FilterExcludeFolders = mvarFilterExcludeFolders
        End Get
        Set(ByVal vData As Boolean)
            mvarFilterExcludeFolders = vData
        End Set
    End Property
    Public Property ExcludeFoldersFile() As String      'Optional file containing String of ; delimited fragments to filter folder names
        Get
            ExcludeFoldersFile = mvarExcludeFoldersFile
        End Get
        Set(ByVal vData As String)
            mvarExcludeFoldersFile = vData
        End Set
    End Property
    Public Property DifferentialPrimaryFolder() As String      'Folder with primary .ycp in it to compare for a differential
        Get
            DifferentialPrimaryFolder = mvarDifferentialPrimaryFolder
        End Get
        Set(ByVal vData As String)
            mvarDifferentialPrimaryFolder = vData
        End Set
    End Property
    Public Property ExcludeFoldersString() As String    'String of ; delimited fragments to filter folder names, e.g. "Temp;EIS Client;Mini DVD"
        Get
            ExcludeFoldersString = mvarExcludeFoldersString
        End Get
        Set(ByVal vData As String)
            mvarExcludeFoldersString = vData
        End Set
    End Property
    Public Property FilterExcludeExt() As Boolean   'Whether this file filters out certain extensions
        Get
            FilterExcludeExt = mvarFilterExcludeExt
        End Get
        Set(ByVal vData As Boolean)
            mvarFilterExcludeExt = vData
        End Set
    End Property
    Public Property FilterIncludeExt() As Boolean   'Whether this file filters in only certain extensions
        Get
            FilterIncludeExt = mvarFilterIncludeExt
        End Get
        Set(ByVal vData As Boolean)
            mvarFilterIncludeExt = vData
        End Set
    End Property
    Public Property Differential() As Boolean   'Copy only copies changed compressed files from source to compressed parts in dest. For .ycp only
        Get
            Differential = mvarDifferential
        End Get
        Set(ByVal vData As Boolean)
            mvarDifferential = vData
        End Set
    End Property
    Public Property IncludeExt() As String      'String of ; delimited fragments to filter only file extensions, e.g. "mp3;gif"
        Get
            IncludeExt = mvarIncludeExt
        End Get
        Set(ByVal vData As String)
            mvarIncludeExt = vData
        End Set
    End Property
    Public Property ExcludeExt() As String      'String of ; delimited fragments to filter file extensions, e.g. "mp3;gif"
        Get
            ExcludeExt = mvarExcludeExt
        End Get
        Set(ByVal vData As String)
            mvarExcludeExt = vData
        End Set
    End Property
    Public Property FilterDate() As Boolean         'Whether this file filters out files that were not created/modified after a certain date
        Get
            FilterDate = mvarFilterDate
        End Get
        Set(ByVal vData As Boolean)
            mvarFilterDate = vData
        End Set
    End Property
    Public Property AfterDate() As DateTime         'Date to filter on fi the above is true
        Get
            AfterDate = mvarAfterDate
        End Get
        Set(ByVal vData As DateTime)
            mvarAfterDate = vData
        End Set
    End Property
    Public Property OnlyCopyNewer() As Boolean         'Whether this file only copies files that are newer in the source than the dest
        Get
            OnlyCopyNewer = mvarOnlyCopyNewer
        End Get
        Set(ByVal vData As Boolean)
            mvarOnlyCopyNewer = vData
        End Set
    End Property
    Public Property DoCount() As Boolean            'Whether this file does a file count at the end of the run
        Get
            DoCount = mvarDoCount
        End Get
        Set(ByVal vData As Boolean)
            mvarDoCount = vData
        End Set
    End Property
    Public Property Sync() As Boolean            'Whether the filename time and size test is used to sync files
        Get
            Sync = mvarSync
        End Get
        Set(ByVal vData As Boolean)
            mvarSync = vData
        End Set
    End Property
    Public Property IgnoreNoBackupYCP() As Boolean  'If set, we don't add the no_backup.ycp file
        Get
            IgnoreNoBackupYCP = mvarIgnoreNoBackupYCP
        End Get
        Set(ByVal vData As Boolean)
            mvarIgnoreNoBackupYCP = vData
        End Set
    End Property
    Private Sub Clear()
        mvarFilterDate = False
        mvarFilterExcludeFolders = False
        mvarFilterExcludeExt = False
        mvarFilterIncludeExt = False
        mvarDifferential = False
        mvarIncludeExt = ""
        mvarExcludeFoldersString = ""
        mvarDifferentialPrimaryFolder = ""
        mvarOnlyCopyNewer = False
        mvarSync = False
    End Sub
    Public Function CreateFromXML(ByVal XMLData As String) As Boolean
        Dim blnResult As Boolean = False

        ' Resets the flags so that values from a previously loaded job do not carry into this one.
        Clear()

        Try
            mvarSourceFolder = cHtml.ExtractString(XMLData, "<SourceFolder>", "</SourceFolder>")
            mvarDestFolder = cHtml.ExtractString(XMLData, "<DestFolder>", "</DestFolder>")
            mvarFilterExcludeFolders = cHtml.ExtractBool(XMLData, "<FilterExcludeFolders>", "</FilterExcludeFolders>")
            mvarExcludeFoldersFile = cHtml.ExtractString(XMLData, "<ExcludeFoldersFile>", "</ExcludeFoldersFile>")
            mvarExcludeFoldersString = cHtml.ExtractString(XMLData, "<ExcludeFoldersString>", "</ExcludeFoldersString>")
            mvarFilterExcludeExt = cHtml.ExtractBool(XMLData, "<FilterExcludeExt>", "</FilterExcludeExt>")
            mvarFilterIncludeExt = cHtml.ExtractBool(XMLData, "<FilterIncludeExt>", "</FilterIncludeExt>")
            mvarDifferential = cHtml.ExtractBool(XMLData, "<Differential>", "</Differential>")
            mvarDifferentialPrimaryFolder = cHtml.ExtractString(XMLData, "<DifferentialPrimaryFolder>", "</DifferentialPrimaryFolder>")
            mvarIncludeExt = cHtml.ExtractString(XMLData, "<IncludeExt>", "</IncludeExt>")
            mvarExcludeExt = cHtml.ExtractString(XMLData, "<ExcludeExt>", "</ExcludeExt>")
            mvarFilterDate = cHtml.ExtractBool(XMLData, "<FilterDate>", "</FilterDate>")
            mvarOnlyCopyNewer = cHtml.ExtractBool(XMLData, "<OnlyCopyNewer>", "</OnlyCopyNewer>")
            mvarAfterDate = cHtml.ExtractDate(XMLData, "<AfterDate>", "</AfterDate>")
            mvarDoCount = cHtml.ExtractBool(XMLData, "<DoCount>", "</DoCount>")
            mvarSync = cHtml.ExtractBool(XMLData, "<Sync>", "</Sync>")
            mvarIgnoreNoBackupYCP = cHtml.ExtractBool(XMLData, "<IgnoreNoBackupYCP>", "</IgnoreNoBackupYCP>")

            blnResult = True

        Catch ex As Exception
            blnResult = False
            ' Errors are logged, not raised. The caller must check the False result, and fields
            ' read before the failure keep their new values.
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try

        CreateFromXML = blnResult

    End Function
    ''' <summary>
    ''' The tag names here must match those read in CreateFromXML, or the value is not loaded back.
    ''' On an exception the partial text built so far is returned, logged but not raised.
    ''' </summary>
    Public Function DataAsXML() As String

        Dim clsSB As New System.Text.StringBuilder
        Dim strLine As String

        Try
            clsSB.AppendLine(vbTab & "<YCOPY2>")

            strLine = vbTab & vbTab & cHtml.Enclose(mvarSourceFolder, "<SourceFolder>", "</SourceFolder>")
            clsSB.AppendLine(strLine)

            strLine = vbTab & vbTab & cHtml.Enclose(mvarDestFolder, "<DestFolder>", "</DestFolder>")
            clsSB.AppendLine(strLine)

            strLine = vbTab & vbTab & cHtml.EncloseBool(mvarFilterExcludeFolders, "<FilterExcludeFolders>", "</FilterExcludeFolders>")
            clsSB.AppendLine(strLine)

            strLine = vbTab & vbTab & cHtml.Enclose(mvarExcludeFoldersFile, "<ExcludeFoldersFile>", "</ExcludeFoldersFile>")
            clsSB.AppendLine(strLine)

            strLine = vbTab & vbTab & cHtml.Enclose(mvarDifferentialPrimaryFolder, "<DifferentialPrimaryFolder>", "</DifferentialPrimaryFolder>")
            clsSB.AppendLine(strLine)

            strLine = vbTab & vbTab & cHtml.Enclose(mvarExcludeFoldersString, "<ExcludeFoldersString>", "</ExcludeFoldersString>")
            clsSB.AppendLine(strLine)

            strLine = vbTab & vbTab & cHtml.EncloseBool(mvarFilterExcludeExt, "<FilterExcludeExt>", "</FilterExcludeExt>")
            clsSB.AppendLine(strLine)

            strLine = vbTab & vbTab & cHtml.EncloseBool(mvarFilterIncludeExt, "<FilterIncludeExt>", "</FilterIncludeExt>")
            clsSB.AppendLine(strLine)

            strLine = vbTab & vbTab & cHtml.EncloseBool(mvarDifferential, "<Differential>", "</Differential>")
            clsSB.AppendLine(strLine)

            strLine = vbTab & vbTab & cHtml.Enclose(mvarIncludeExt, "<IncludeExt>", "</IncludeExt>")
            clsSB.AppendLine(strLine)

            strLine = vbTab & vbTab & cHtml.Enclose(mvarExcludeExt, "<ExcludeExt>", "</ExcludeExt>")
            clsSB.AppendLine(strLine)

            strLine = vbTab & vbTab & cHtml.EncloseBool(mvarFilterDate, "<FilterDate>", "</FilterDate>")
            clsSB.AppendLine(strLine)

            strLine = vbTab & vbTab & cHtml.EncloseBool(mvarOnlyCopyNewer, "<OnlyCopyNewer>", "</OnlyCopyNewer>")
            clsSB.AppendLine(strLine)

            strLine = vbTab & vbTab & cHtml.EncloseDate(mvarAfterDate, "<AfterDate>", "</AfterDate>")
            clsSB.AppendLine(strLine)

            strLine = vbTab & vbTab & cHtml.EncloseBool(mvarDoCount, "<DoCount>", "</DoCount>")
            clsSB.AppendLine(strLine)

            strLine = vbTab & vbTab & cHtml.EncloseBool(mvarSync, "<Sync>", "</Sync>")
            clsSB.AppendLine(strLine)

            strLine = vbTab & vbTab & cHtml.EncloseBool(mvarIgnoreNoBackupYCP, "<IgnoreNoBackupYCP>", "</IgnoreNoBackupYCP>")
            clsSB.AppendLine(strLine)

            ' Append, not AppendLine, so the caller decides what follows the closing tag.
            clsSB.Append(vbTab & "</YCOPY2>")

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try

        DataAsXML = clsSB.ToString

    End Function
    ''' <summary>
    ''' Appends the source's last folder name to a destination that must already end in a slash.
    ''' Example: last folder Docs and dest D:\Backup\ give D:\Backup\Docs\. Without the trailing
    ''' slash this would give D:\BackupDocs.
    ''' </summary>
    Private Function AddSourceToDest(ByVal NewDest As String, ByVal Source As String) As String
        Dim strLast As String = cFile.LastFolder(Source)

        ' A blank last folder, or one holding a colon such as a drive, is never appended.
        ' Appending it would put a drive spec in the middle of the path.
        If strLast <> "" And InStr(strLast, ":") = 0 Then
            ' Case-insensitive, so a dest that already ends in the source folder name is not
            ' nested a second time.
            If LCase(strLast) <> LCase(cFile.LastFolder(NewDest)) Then
                NewDest = NewDest & cFile.AddSlashIfMissing(strLast)
            End If
        End If 'blank

        AddSourceToDest = NewDest

    End Function
    ''' <summary>
    ''' Must run before ExcludeThisFolder is used, and again after the filter settings change.
    ''' Clearing first stops repeated calls from piling up filters. Filters from the file and from
    ''' the string are combined.
    ''' </summary>
    Public Sub SetupFilteredFolders()
        cExcludeFolders.Clear()

        If mvarFilterExcludeFolders = True Then
            cExcludeFolders.ReadFolderFile(mvarExcludeFoldersFile)
            cExcludeFolders.AddFolderFilters(mvarExcludeFoldersString)
        End If
    End Sub
    Public Function ExcludeThisFolder(ByVal FullPath As String) As Boolean
        Dim blnResult As Boolean

        ' The flag is read at call time. If it is turned on after SetupFilteredFolders ran with it
        ' off, the folder list is still empty.
        If FilterExcludeFolders = False Then
            blnResult = False
        Else
            blnResult = cExcludeFolders.ExcludeThisFolder(FullPath)
        End If

        ' These system and recycle folders are always skipped, even with folder filtering off. The
        ' tests are case-sensitive substrings. The last two match anywhere in the path, not only
        ' as whole folder names.
        If FullPath.Contains("\RECYCLER\") Then blnResult = True
        If FullPath.Contains("\RECYCLED\") Then blnResult = True
        If FullPath.Contains("$RECYCLE.BIN") Then blnResult = True
        If FullPath.Contains("System Volume Information") Then blnResult = True

        ExcludeThisFolder = blnResult

    End Function
    Public Function ExcludeThisExtension(ByVal FullFilename As String) As Boolean
        Dim blnResult As Boolean

        ' Files with a blank extension are never excluded here. When the include filter is on,
        ' IncludeThisExtension rejects them.
        If FilterExcludeExt = False Then
            blnResult = False
        ElseIf cFile.ExtOnly(FullFilename).Trim = "" Then
            'Have to deal with empty extensions
            blnResult = False
        Else
            ' Each ";" entry is one whole extension, as "mp3;gif" or "*.mp3;*.gif". Case is
            ' ignored, and an empty list excludes nothing.
            blnResult = Array.Exists(mvarExcludeExt.ToLower.Split(";"c), Function(E) E.Trim.TrimStart("*"c, "."c) = cFile.ExtOnly(FullFilename).ToLower)
        End If

        ExcludeThisExtension = blnResult

    End Function
    Public Function IncludeThisExtension(ByVal FullFilename As String) As Boolean
        Dim blnResult As Boolean

        ' With the filter off, every file is included.
        If FilterIncludeExt = False Then
            blnResult = True
        ElseIf cFile.ExtOnly(FullFilename).Trim = "" Then
            'Have to deal with empty extensions
            blnResult = False
        Else
            ' Same entry rule as ExcludeThisExtension. With the filter on and an empty list, no
            ' file passes.
            blnResult = Array.Exists(mvarIncludeExt.ToLower.Split(";"c), Function(E) E.Trim.TrimStart("*"c, "."c) = cFile.ExtOnly(FullFilename).ToLower)
        End If

        IncludeThisExtension = blnResult

    End Function
End Class
End Namespace
