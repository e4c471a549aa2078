Namespace Global.Brinofen.BusinessObjects

    Public Class UOMConversion

        Public Property sFromUnit_cd As String
        Public Property sToUnit_cd As String
        Public Property fConversionRate As Decimal

        Public Sub New()
        End Sub

    End Class

End Namespace
