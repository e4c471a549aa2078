Namespace Global.Brinofen.BusinessObjects

    Public Class DailyDashboardByStoreList
        Inherits List(Of DailyDashboardByStore)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one object per DataRow in table order; an empty table gives an empty list, and the
        ''' table itself is not changed.
        ''' </summary>
        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New DailyDashboardByStore(row))
            Next
        End Sub

    End Class

End Namespace
