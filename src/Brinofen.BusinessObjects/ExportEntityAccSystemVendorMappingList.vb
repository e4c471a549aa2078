Namespace Global.Brinofen.BusinessObjects

    Public Class ExportEntityAccSystemVendorMappingList
        Inherits List(Of ExportEntityAccSystemVendorMapping)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Read is called before each row, so a row the caller already read is skipped; no rows
            ' gives an empty list.
            While reader.Read()
                Add(New ExportEntityAccSystemVendorMapping(reader))
            End While
        End Sub

    End Class

End Namespace
