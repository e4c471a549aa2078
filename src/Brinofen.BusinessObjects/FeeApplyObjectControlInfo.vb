Namespace Global.Brinofen.BusinessObjects

    Public Class FeeApplyObjectControlInfo

        Public Property SubtractValue As Decimal
        Public Property FormulaName As String
        Public Property ControlInfoID As Long

    End Class

End Namespace
