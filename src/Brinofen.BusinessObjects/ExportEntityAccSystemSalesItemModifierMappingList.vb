Namespace Global.Brinofen.BusinessObjects

    Public Class ExportEntityAccSystemSalesItemModifierMappingList
        Inherits List(Of ExportEntityAccSystemSalesItemModifierMapping)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Read comes before each row, so the caller must not have read one yet; each row
            ' builds its own Items dictionary from all the reader's columns.
            While reader.Read()
                Add(New ExportEntityAccSystemSalesItemModifierMapping(reader))
            End While
        End Sub

    End Class

End Namespace
