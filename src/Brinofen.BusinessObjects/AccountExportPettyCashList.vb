Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class AccountExportPettyCashList
        Inherits List(Of AccountExportPettyCash)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Adds one AccountExportPettyCash per row until Read returns False. An empty result
            ' gives an empty list.
            While reader.Read()
                Add(New AccountExportPettyCash(reader))
            End While
        End Sub
    End Class

End Namespace
