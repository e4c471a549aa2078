Namespace Interfaces
    ''' <summary>
    ''' Declares get and insert of a cached dictionary of help-article flags. Both take an optional
    ''' extra string, and insert also takes an expiration span.
    ''' </summary>
    Public Interface IServiceCache
        Function GetHelpArticles(Optional extra As String = "") As System.Collections.Generic.IDictionary(Of String, Boolean)
        Sub InsertHelpArticles(value As System.Collections.Generic.IDictionary(Of String, Boolean), expiration As System.TimeSpan, Optional extra As String = "")
    End Interface
End Namespace
