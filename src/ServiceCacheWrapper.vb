' Exposes the shared ServiceCache members through the IServiceCacheClearer and IServiceCache
' interfaces, so callers can depend on an instance rather than the shared class. Every member
' forwards its arguments directly.
Imports Brinofen.Common.Interfaces
Imports Brinofen.Services.Interfaces
Imports System.Collections.Generic
Imports System.Web
Imports System.Web.Caching

Public Class ServiceCacheWrapper : Implements IServiceCacheClearer, IServiceCache

    Public Sub ClearAll(addToQueue As Boolean) Implements IServiceCacheClearer.ClearAll
        ServiceCache.ClearAll(addToQueue)
    End Sub

    Public Sub ClearCache(cacheKey As String, multiKey As Boolean) Implements IServiceCacheClearer.ClearCache
        ServiceCache.ClearCache(cacheKey, multiKey)
    End Sub

    Public Sub ClearCacheSpecific(cacheKey As String, specificKey As String) Implements IServiceCacheClearer.ClearCacheSpecific
        ServiceCache.ClearCacheSpecific(cacheKey, specificKey)
    End Sub

    Public Function GetHelpArticles(Optional extra As String = "") As System.Collections.Generic.IDictionary(Of String, Boolean) Implements IServiceCache.GetHelpArticles
        Return ServiceCache.GetHelpArticles(extra)
    End Function

    Public Sub InsertHelpArticles(value As System.Collections.Generic.IDictionary(Of String, Boolean), expiration As System.TimeSpan, Optional extra As String = "") Implements IServiceCache.InsertHelpArticles
        ' No dependency and Cache.NoAbsoluteExpiration are passed, so the only time limit handed
        ' on is the expiration span.
        ServiceCache.InsertHelpArticles(value, Nothing, Caching.Cache.NoAbsoluteExpiration, expiration, extra)
    End Sub

End Class
