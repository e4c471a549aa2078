Namespace Global.Brinofen.BusinessObjects

    Public Class ExportEntityAccSystemPettyCashTypeMappingList
        Inherits List(Of ExportEntityAccSystemPettyCashTypeMapping)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Read comes before each row, so a row already read by the caller is skipped; no rows
            ' gives an empty list.
            While reader.Read()
                Add(New ExportEntityAccSystemPettyCashTypeMapping(reader))
            End While
        End Sub

    End Class

End Namespace
