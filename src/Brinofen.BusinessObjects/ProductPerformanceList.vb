Namespace Global.Brinofen.BusinessObjects

    ' The daily dashboard's product performance is the product mix of the day: the same row.
    Public Class ProductPerformance
        Inherits ProductMixByEntityByDate

        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            MyBase.New(row, includeLinkedObjectData)
        End Sub

    End Class

    Public Class ProductPerformanceList
        Inherits List(Of ProductPerformance)

        Public Sub New()
        End Sub

        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New ProductPerformance(row))
            Next
        End Sub

    End Class

End Namespace
