Namespace Global.Brinofen.BusinessObjects

    Public Class FeeApplyObjectControlInfo

        Public Property SubtractValue As Decimal
        Public Property FormulaName As TKey
        Public Property ControlInfoID As TKey

    End Class

End Namespace
