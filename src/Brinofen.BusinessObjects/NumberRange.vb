Namespace Global.Brinofen.BusinessObjects

    Public Class NumberRange

        Public Property NumberRangeID As Long
        Public Property NumberRangeTypeID As Long
        Public Property Description As String
        Public Property NumberRangePrefix As String
        Public Property LowerLimit As String
        Public Property UpperLimit As String
        Public Property CurrentValue As Decimal

    End Class

End Namespace
