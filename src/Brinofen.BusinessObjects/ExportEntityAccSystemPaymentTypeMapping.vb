Namespace Global.Brinofen.BusinessObjects

    Public Class ExportEntityAccSystemPaymentTypeMapping

        Public Property ExportEntityID As Long
        Public Property AccSystemID As Long
        Public Property PaymentTypeID As Long
        Public Property AccountName As String
        Public Property AccountNumber As String
        Public Property AccountNameAdditional As String
        Public Property AccountNumberAdditional As String

    End Class

End Namespace
