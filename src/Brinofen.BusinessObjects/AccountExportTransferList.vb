Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class AccountExportTransferList
        Inherits List(Of AccountExportTransfer)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Adds one AccountExportTransfer per row until Read returns False. An empty result
            ' gives an empty list.
            While reader.Read()
                Add(New AccountExportTransfer(reader))
            End While
        End Sub
    End Class

End Namespace
