Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionSupplyOrderCreditNoteDetail

        Public Property TransactionSupplyOrderCreditNoteDetailID As Long
        Public Property TransactionSupplyOrderCreditNoteID As Long
        Public Property iTransaction_num As Integer
        Public Property creditQty As Decimal
        Public Property invoiceQty As Decimal
        Public Property TransactionSupplyOrderDetailID As Long

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            TransactionSupplyOrderCreditNoteDetailID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionSupplyOrderCreditNoteDetailID", Nothing)
            TransactionSupplyOrderCreditNoteID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionSupplyOrderCreditNoteID", Nothing)
            iTransaction_num = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "iTransaction_num", Nothing)
            creditQty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "creditQty", Nothing)
            invoiceQty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "invoiceQty", Nothing)
            TransactionSupplyOrderDetailID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionSupplyOrderDetailID", Nothing)
        End Sub

    End Class

End Namespace
