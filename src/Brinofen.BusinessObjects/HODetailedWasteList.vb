Namespace Global.Brinofen.BusinessObjects

    Public Class HODetailedWasteList
        Inherits List(Of HODetailedWaste)


        Public Sub New()
        End Sub

        Public Sub New(ByVal table As DataTable)
            ' Walks an already filled DataTable, so no open reader is needed; an empty table gives
            ' an empty list.
            For Each row As DataRow In table.Rows
                Add(New HODetailedWaste(row))
            Next
        End Sub

    End Class

End Namespace
