Namespace Global.Brinofen.BusinessObjects

    Public Class SalesItemPollingInfo

        Public Property SalesUnitAmount As Decimal
        Public Property SalesUnit As String
        Public Property InventoryLinkID As Long?

        Public Sub New()
        End Sub

    End Class

End Namespace
