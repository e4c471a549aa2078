Namespace Global.Brinofen.BusinessObjects

    Public Class ExportEntityAccSystemAccountMappingList
        Inherits List(Of ExportEntityAccSystemAccountMapping)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one account mapping for each row until Read returns False; a reader with no rows
        ''' gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ExportEntityAccSystemAccountMapping(reader))
            End While
        End Sub

    End Class

End Namespace
