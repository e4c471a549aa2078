Namespace Global.Brinofen.BusinessObjects

    Public Class ExportEntityAccSystemJobMappingList
        Inherits List(Of ExportEntityAccSystemJobMapping)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one job mapping for each row until Read returns False; a reader with no rows gives
        ''' an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ExportEntityAccSystemJobMapping(reader))
            End While
        End Sub

    End Class

End Namespace
