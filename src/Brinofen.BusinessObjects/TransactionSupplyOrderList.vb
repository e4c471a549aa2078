Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionSupplyOrderList
        Inherits List(Of TransactionSupplyOrder)

        Public Sub New()
        End Sub

        Public Sub New(ByVal table As DataTable)
            ' Builds one order per row in table order, each keeping all of the table's columns. A
            ' table with no rows gives an empty list.
            For Each row As DataRow In table.Rows
                Add(New TransactionSupplyOrder(row))
            Next
        End Sub

    End Class

End Namespace
