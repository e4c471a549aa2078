Imports System.Collections.Concurrent

Namespace Global.Brinofen.Common

    ''' <summary>A dictionary that many requests read and fill at once (the services' shared caches).</summary>
    Public Class ThreadSafeDictionary(Of TKey, TValue)
        Inherits ConcurrentDictionary(Of TKey, TValue)

        Public Sub Add(ByVal key As TKey, ByVal value As TValue)
            If Not TryAdd(key, value) Then Throw New ArgumentException("An item with the same key has already been added.")
        End Sub

        Public Function Remove(ByVal key As TKey) As Boolean
            Return TryRemoveSafe(key)
        End Function

        ''' <summary>Adds the value or replaces the one under key.</summary>
        Public Sub MergeSafe(ByVal key As TKey, ByVal value As TValue)
            Me(key) = value
        End Sub

        Public Function TryRemoveSafe(ByVal key As TKey) As Boolean
            Dim removed As TValue = Nothing
            Return TryRemove(key, removed)
        End Function

    End Class

    Public Class ThreadSafeDictionary2(Of TKey, TValue)
        Inherits ThreadSafeDictionary(Of TKey, TValue)
    End Class

End Namespace
