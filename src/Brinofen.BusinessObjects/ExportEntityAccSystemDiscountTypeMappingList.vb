Namespace Global.Brinofen.BusinessObjects

    Public Class ExportEntityAccSystemDiscountTypeMappingList
        Inherits List(Of ExportEntityAccSystemDiscountTypeMapping)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one discount type mapping for each row until Read returns False; a reader with no
        ''' rows gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ExportEntityAccSystemDiscountTypeMapping(reader))
            End While
        End Sub

    End Class

End Namespace
