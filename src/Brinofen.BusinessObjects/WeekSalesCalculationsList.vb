Namespace Global.Brinofen.BusinessObjects

    Public Class WeekSalesCalculations


        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class WeekSalesCalculationsList
        Inherits List(Of WeekSalesCalculations)

        Public Sub New()
        End Sub

        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New WeekSalesCalculations(row))
            Next
        End Sub

    End Class

End Namespace
