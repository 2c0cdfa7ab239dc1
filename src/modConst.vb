''' <summary>
''' Default file cache limits: total megabytes, per-file kilobytes, file count.
''' </summary>
Module modConst
    Public Const DEFAULT_CACHE_SIZE_MB As Integer = 16 'Upto this in mb os cached - default memory hit of 16 mb is fine
    Public Const DEFAULT_MAX_FILE_SIZE_KB As Integer = 65 'Don't cache files bigger than this
    Public Const DEFAULT_CACHE_COUNT As Integer = 250 'Maximum number of cached files
End Module
