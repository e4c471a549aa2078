Namespace Global.Brinofen.BusinessObjects

    Public Class Formula

        Public Property FormulaName As String
        Public Property Formula As String

    End Class

End Namespace
