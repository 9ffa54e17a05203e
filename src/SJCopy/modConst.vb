' Defaults in megabytes: 0.5 for the maximum file size and 256 for the cache.
Namespace SJCopy
Public Module modConst

    Public Const DEFAULT_MAX_FILE_SIZE_MB As Double = 0.5
    Public Const DEFAULT_CACHE_SIZE_MB As Double = 256

End Module
End Namespace
