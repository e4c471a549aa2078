Namespace Global.Brinofen.BusinessObjects

    Public Class DailyProductMix

        Public Property SortOrder As Integer
        Public Property RowHeading As String

    End Class

End Namespace
