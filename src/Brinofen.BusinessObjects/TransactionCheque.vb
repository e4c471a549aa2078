Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One cheque: its bank, number, amount and comments, read by column name.
    ''' </summary>
    Public Class TransactionCheque

        Public Property Bank As String
        Public Property ChequeNumber As String
        Public Property TotalAmount As Decimal
        Public Property Comments As String
        Public Property TransactionChequeID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current row only. Bank, ChequeNumber and Comments get Nothing as their passed
        ''' default instead of an empty string, and TotalAmount gets 0.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            Bank = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Bank", Nothing)
            ChequeNumber = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ChequeNumber", Nothing)
            TotalAmount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "TotalAmount", Nothing)
            Comments = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Comments", Nothing)
            TransactionChequeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionChequeID", Nothing)
        End Sub

    End Class

End Namespace
