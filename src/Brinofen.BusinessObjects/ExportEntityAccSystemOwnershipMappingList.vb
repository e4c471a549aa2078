Namespace Global.Brinofen.BusinessObjects

    Public Class ExportEntityAccSystemOwnershipMappingList
        Inherits List(Of ExportEntityAccSystemOwnershipMapping)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one ownership mapping for each row until Read returns False; a reader with no rows
        ''' gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ExportEntityAccSystemOwnershipMapping(reader))
            End While
        End Sub

    End Class

End Namespace
