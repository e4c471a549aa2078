Namespace Interfaces
    ''' <summary>
    ''' Declares cache clearing for everything, for one key (optionally multi-key), or for a
    ''' specific key under a cache key.
    ''' </summary>
    Public Interface IServiceCacheClearer
        Sub ClearAll(addToQueue As Boolean)
        Sub ClearCache(cacheKey As String, multiKey As Boolean)
        Sub ClearCacheSpecific(cacheKey As String, specificKey As String)
    End Interface
End Namespace
