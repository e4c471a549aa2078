Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A plain two-value holder with no reader constructor, so callers set PurchaseAmt and
    ''' ApplyDate directly.
    ''' </summary>
    Public Class TransactionReceiveLog

        Public Property PurchaseAmt As Decimal
        Public Property ApplyDate As DateTime

        Public Sub New()
        End Sub

    End Class

End Namespace
