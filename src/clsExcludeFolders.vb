' Decides whether a folder is skipped by comparing only its last path segment, case-insensitively,
' against filters loaded from a file or added as semicolon-separated text. A whole-name lookup in
' the delimited ExcludeContent string is tried first, then a substring test against each filter;
' an exception means not excluded.
Option Strict On
Option Explicit On

Imports System.Reflection
Imports SJVars

Public Class clsExcludeFolders

    Dim colExcludeFolders As New Collection
    Dim ExcludeContent As String
    Dim cFile As New Lorbeto.clsFile(clsShared.cLog)

    Public Function ExcludeThisFolder(ByVal FullPath As String) As Boolean
        Try
            ExcludeThisFolder = False
            If colExcludeFolders.Count > 0 Then

                Dim sOnlyMyFolderName As String = cFile.LastFolder(FullPath)

                ' Each filter from AddFolderFilters is stored as CrLf, name, CrLf, so searching
                ' LF, name, CR matches only a whole entry: a folder named bin hits the stored bin
                ' entry but not a stored binary entry.
                If InStr(ExcludeContent, vbLf & sOnlyMyFolderName & vbCr, CompareMethod.Text) > 0 Then
                    ExcludeThisFolder = True
                Else
                    For Each sFilter As String In colExcludeFolders
                        If sFilter.Trim <> "" Then 'empty lines match everything!!!
                            If InStr(sOnlyMyFolderName, sFilter, CompareMethod.Text) > 0 Then 'if, for example, a filter is PAC then folders PACK1, PACK2 etc will also be ignored !!!
                                ExcludeThisFolder = True
                                Exit For
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ExcludeThisFolder = False 'obviously if this crashed then filters have failed
            clsShared.cLog.AddAction(Err, MethodBase.GetCurrentMethod)
        End Try
    End Function
    Public Sub Clear()
        colExcludeFolders.Clear()
        ExcludeContent = ""
    End Sub
    Public Sub ReadFolderFile(ByVal ExcludeFoldersFile As String)
        Try
            ' Clearing first means a loaded file replaces filters added earlier rather than
            ' joining them.
            Clear()
            If ExcludeFoldersFile <> "" Then
                colExcludeFolders = cFile.TextFileIntoCollection(ExcludeFoldersFile, CStr(False))
                ExcludeContent = vbCrLf & ExcludeContent & vbCrLf
            End If
        Catch ex As Exception
            clsShared.cLog.AddAction(Err, MethodBase.GetCurrentMethod)
        End Try
    End Sub
    Public Sub AddFolderFilters(ByVal strFilter As String)
        For Each sFilter As String In Split(strFilter, ";", , CompareMethod.Binary)
            If sFilter.Trim <> "" Then
                colExcludeFolders.Add(sFilter)
                ExcludeContent = ExcludeContent & vbCrLf & sFilter & vbCrLf
            End If
        Next
    End Sub

End Class
