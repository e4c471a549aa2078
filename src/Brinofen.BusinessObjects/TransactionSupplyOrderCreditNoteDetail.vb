Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A credit note line against a supply order line. Its columns are kept in Items; the properties read and write them there.</summary>
    Public Class TransactionSupplyOrderCreditNoteDetail
        Inherits EntityBase

        Public Property TransactionSupplyOrderCreditNoteDetailID As Long
            Get
                ' Each getter here passes its type's zero value as the fallback: 0 for the Long
                ' and Integer keys and 0 for the Decimal quantities.
                Return MxDataUtility.TryGetValueFromDictionary(Items, "TransactionSupplyOrderCreditNoteDetailID", CType(Nothing, Long))
            End Get
            Set(ByVal value As Long)
                Items("TransactionSupplyOrderCreditNoteDetailID") = value
            End Set
        End Property

        Public Property TransactionSupplyOrderCreditNoteID As Long
            Get
                Return MxDataUtility.TryGetValueFromDictionary(Items, "TransactionSupplyOrderCreditNoteID", CType(Nothing, Long))
            End Get
            Set(ByVal value As Long)
                Items("TransactionSupplyOrderCreditNoteID") = value
            End Set
        End Property

        ''' <summary>
        ''' An Integer, matching iTransaction_num on TransactionSupplyOrder and
        ''' TransactionSupplyOrderDetail.
        ''' </summary>
        Public Property iTransaction_num As Integer
            Get
                Return MxDataUtility.TryGetValueFromDictionary(Items, "iTransaction_num", CType(Nothing, Integer))
            End Get
            Set(ByVal value As Integer)
                Items("iTransaction_num") = value
            End Set
        End Property

        Public Property creditQty As Decimal
            Get
                ' creditQty and invoiceQty are stored independently; nothing here ties one to the
                ' other.
                Return MxDataUtility.TryGetValueFromDictionary(Items, "creditQty", CType(Nothing, Decimal))
            End Get
            Set(ByVal value As Decimal)
                Items("creditQty") = value
            End Set
        End Property

        Public Property invoiceQty As Decimal
            Get
                Return MxDataUtility.TryGetValueFromDictionary(Items, "invoiceQty", CType(Nothing, Decimal))
            End Get
            Set(ByVal value As Decimal)
                Items("invoiceQty") = value
            End Set
        End Property

        Public Property TransactionSupplyOrderDetailID As Long
            Get
                ' Same name and Long type as on TransactionSupplyOrderDetail, so a credit line can
                ' be matched to its order line by comparing the two.
                Return MxDataUtility.TryGetValueFromDictionary(Items, "TransactionSupplyOrderDetailID", CType(Nothing, Long))
            End Get
            Set(ByVal value As Long)
                Items("TransactionSupplyOrderDetailID") = value
            End Set
        End Property

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' Copies every field of the current row by ordinal, under the name GetName returns, so
            ' the reader must already be on a row. With FieldCount 0 nothing is stored.
            For i As Integer = 0 To reader.FieldCount - 1
                ' GetValue returns DBNull.Value for a null field. A later field whose name repeats
                ' an earlier one writes to the same key.
                Items(reader.GetName(i)) = reader.GetValue(i)
            Next
        End Sub

    End Class

End Namespace
