Namespace Global.Brinofen.BusinessObjects

    Public Class WeeklyProductDetailList
        Inherits List(Of WeeklyProductDetail)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds one WeeklyProductDetail per row in table order; SortOrder is not used to reorder
        ''' them.
        ''' </summary>
        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New WeeklyProductDetail(row))
            Next
        End Sub

    End Class

End Namespace
