Namespace BaseSystem.Polling.SmartCache

    ''' <summary>Poll code translations by poll code id.</summary>
    Public Class TranslationsByCodeCache
        Inherits MainCache(Of Long, Brinofen.Common.ThreadSafeDictionary2(Of Integer, Long))
    End Class

End Namespace
