Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A sales item's week on the dashboard: the same row as the product mix.</summary>
    Public Class WeeklyDashboardProductPerformance
        Inherits ProductMixByEntityByDate

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Passes the row straight to ProductMixByEntityByDate, so the columns read are the ones
        ''' the base class reads.
        ''' </summary>
        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            MyBase.New(row)
        End Sub

    End Class

    Public Class WeeklyDashboardProductPerformanceList
        Inherits List(Of WeeklyDashboardProductPerformance)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one item for each row of the table, in order, each with includeLinkedObjectData
        ''' left at its False default.
        ''' </summary>
        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New WeeklyDashboardProductPerformance(row))
            Next
        End Sub

    End Class

End Namespace
