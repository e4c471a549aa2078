Namespace Global.Brinofen.BusinessObjects

    Public Class InvoiceReconciliationDetail

        Public Property InvoiceReconciliationID As Long
        Public Property Quantity As Decimal
        Public Property UnitPrice As Decimal
        Public Property ProductID As Long
        Public Property ItemID As Long
        Public Property VendorItemCode As String
        Public Property TaxTypeCode As String
        Public Property TaxAmount As Decimal
        Public Property TaxRate As Decimal
        Public Property Description As String
        Public Property InvoiceReconciliationDetailID As Long

    End Class

End Namespace
