Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class AccountExportList
        Inherits List(Of AccountExport)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Adds one AccountExport per row until Read returns False. The reader stays open for
            ' the caller.
            While reader.Read()
                Add(New AccountExport(reader))
            End While
        End Sub
    End Class

End Namespace
