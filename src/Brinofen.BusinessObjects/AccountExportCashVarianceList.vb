Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class AccountExportCashVarianceList
        Inherits List(Of AccountExportCashVariance)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Adds one AccountExportCashVariance per row until Read returns False. An empty result
            ' gives an empty list, and the reader is not closed here.
            While reader.Read()
                Add(New AccountExportCashVariance(reader))
            End While
        End Sub
    End Class

End Namespace
