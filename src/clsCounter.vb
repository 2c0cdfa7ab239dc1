''' <summary>
''' Counts the files in a set of folders on a BackgroundWorker. For each folder, cFile recursively
''' fills a collection, optionally limited to files after a date, and the collection's size is added
''' to TotalFileCount. cFile's progress and folder-name events are passed on to listeners. CountDone
''' reports the total when the worker completes.
''' </summary>
Friend Class clsCounter

    Public Event CountDone(ByVal FileCount As Integer)
    Public Event Progress(ByVal Filecount As Integer)
    Public Event FillingFolder(ByVal Foldername As String)
    Public Event ErrorRpt(ByVal ErrorDetails As String)

    Private WithEvents cFile As New Lorbeto.clsFile(SJVars.clsShared.cLog)
    Private colFolders As New Collection
    Private ValidExt As String
    Private AfterDate As Date

    Private TotalFileCount As Integer
    Private mvarStop As Boolean

    Public Sub StopFill()
        cFile.StopFillfiles()
        mvarStop = True
    End Sub

    ''' <summary>
    ''' The arguments are stored in fields that the worker reads, and each call starts a fresh
    ''' BackgroundWorker.
    ''' </summary>
    Public Sub DoCount(ByVal FolderCollection As Collection, ByVal vValidExt As String, Optional ByVal vAfterDate As Date = Nothing)
        colFolders = FolderCollection
        ValidExt = vValidExt
        AfterDate = vAfterDate
        mvarStop = False
        Dim BWork As New System.ComponentModel.BackgroundWorker With {.WorkerSupportsCancellation = True}
        AddHandler BWork.DoWork, AddressOf BGWork_DoWork
        AddHandler BWork.RunWorkerCompleted, AddressOf BGWork_Done
        BWork.RunWorkerAsync()
    End Sub

    Private Sub BGWork_DoWork()
        Dim LocalCol As New Collection
        Dim Folder As String
        TotalFileCount = 0
        For Each Folder In colFolders
            RaiseEvent FillingFolder("Counting files in " & Folder)
            LocalCol.Clear()
            ' An omitted vAfterDate is Nothing, which is 1/1/0001 (year 1), so no date filter is
            ' applied.
            If Year(AfterDate) <= 1900 Then
                cFile.FillFilesRecursed(Folder, ValidExt, LocalCol)
            Else
                cFile.FillFilesAfterDateRecursed(Folder, ValidExt, LocalCol, AfterDate)
            End If
            TotalFileCount = TotalFileCount + LocalCol.Count
            ' Stop is checked only between folders. Exiting skips the finished message, but the
            ' worker still completes, so CountDone reports the partial total.
            If mvarStop Then Exit Sub
        Next
        RaiseEvent FillingFolder("Finished counting files")
    End Sub

    Private Sub BGWork_Done()
        RaiseEvent CountDone(TotalFileCount)
    End Sub

    Private Sub cFile_Count(ByVal ItemCount As Long) Handles cFile.Count
        RaiseEvent Progress(ItemCount)
    End Sub

    Private Sub cFile_FillingFolder(ByVal FolderName As String) Handles cFile.FillingFolder
        RaiseEvent FillingFolder(FolderName)
    End Sub

End Class
