Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Behaves as a plain List of SafetyStockRule; it adds no members.
    ''' </summary>
    Public Class SafetyStockRuleList
        Inherits List(Of SafetyStockRule)

        Public Sub New()
        End Sub

    End Class

End Namespace
