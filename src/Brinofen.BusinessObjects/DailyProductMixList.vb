Namespace Global.Brinofen.BusinessObjects

    Public Class DailyProductMixList
        Inherits List(Of DailyProductMix)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one DailyProductMix per row in table order, without sorting by SortOrder; an empty
        ''' table leaves the list empty.
        ''' </summary>
        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New DailyProductMix(row))
            Next
        End Sub

    End Class

End Namespace
