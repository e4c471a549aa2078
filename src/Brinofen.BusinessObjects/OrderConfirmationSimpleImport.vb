Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A vendor's confirmation of a whole purchase order: its invoice number and a note.</summary>
    Public Class OrderConfirmationSimpleImport
        Inherits ImportRecordBase

        Public Property PurchaseOrderNumber As Long
        Public Property InvoiceNumber As String
        Public Property OrderNote As String

        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            PurchaseOrderNumber = Field(Of Long)("PurchaseOrderNumber")
            InvoiceNumber = Field(Of String)("InvoiceNumber")
            OrderNote = Field(Of String)("OrderNote")
        End Sub

    End Class

End Namespace
