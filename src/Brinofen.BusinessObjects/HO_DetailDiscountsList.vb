Namespace Global.Brinofen.BusinessObjects

    Public Class HO_DetailDiscountsList
        Inherits List(Of HO_DetailDiscounts)


        Public Sub New()
        End Sub

        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New HO_DetailDiscounts(row))
            Next
        End Sub

    End Class

End Namespace
