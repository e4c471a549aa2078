Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class DiscountTypeList
        Inherits List(Of DiscountType)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New DiscountType(reader))
            End While
        End Sub

    End Class

End Namespace
