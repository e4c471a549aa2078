Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds an order's id and invoice number. Id is filled from the TransactionSupplyOrderID
    ''' column, not from a column named Id.
    ''' </summary>
    Public Class SimpleOrder

        ''' <summary>
        ''' NOT_SAVED is 0, the same value Id holds by default before anything is read.
        ''' </summary>
        Public Const NOT_SAVED As Short = 0

        Public Property Id As Long
        Public Property InvoiceNumber As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            Id = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionSupplyOrderID", Nothing)
            InvoiceNumber = MxDataUtility.TryGetValueFromReader(Of String)(reader, "InvoiceNumber", Nothing)
        End Sub

    End Class

End Namespace
