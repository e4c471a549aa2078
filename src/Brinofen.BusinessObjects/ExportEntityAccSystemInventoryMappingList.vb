Namespace Global.Brinofen.BusinessObjects

    Public Class ExportEntityAccSystemInventoryMappingList
        Inherits List(Of ExportEntityAccSystemInventoryMapping)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one inventory mapping for each row until Read returns False; a reader with no rows
        ''' gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ExportEntityAccSystemInventoryMapping(reader))
            End While
        End Sub

    End Class

End Namespace
