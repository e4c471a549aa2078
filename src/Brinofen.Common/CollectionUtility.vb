Namespace Global.Brinofen.Common.Collections

    Public Class CollectionUtility

        ''' <summary>The items joined with commas, as stored procedures take a list of ids.</summary>
        Public Shared Function CreateDelimitedString(Of T)(ByVal items As IEnumerable(Of T)) As String
            Return String.Join(",", items)
        End Function

    End Class

End Namespace
