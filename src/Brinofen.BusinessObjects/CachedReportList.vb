Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CachedReportList
        Inherits List(Of CachedReport)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one CachedReport per row, in reader order, until Read returns False; no rows give
        ''' an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New CachedReport(reader))
            End While
        End Sub
    End Class

End Namespace
