Namespace Global.Brinofen.BusinessObjects

    Public Class ExportEntityAccSystemSalesItemMappingList
        Inherits List(Of ExportEntityAccSystemSalesItemMapping)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' One mapping per remaining row; Read comes first, so a row the caller already read is
            ' skipped, and no rows leaves the list empty.
            While reader.Read()
                Add(New ExportEntityAccSystemSalesItemMapping(reader))
            End While
        End Sub

    End Class

End Namespace
