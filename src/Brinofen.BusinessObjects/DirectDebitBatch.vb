Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class DirectDebitBatch

        ''' <summary>
        ''' AccountsLinkID and TransactionDirectDebitTotalID are plain Long values; nothing in this
        ''' class loads anything linked by them.
        ''' </summary>
        Public Property AccountsLinkID As Long
        Public Property TransactionDirectDebitTotalID As Long
        Public Property Title As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the three columns from the reader's current row only, so the caller must already
        ''' have called Read, as DirectDebitBatchList does.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            AccountsLinkID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "AccountsLinkID", Nothing)
            TransactionDirectDebitTotalID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionDirectDebitTotalID", Nothing)
            Title = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Title", Nothing)
        End Sub

    End Class

End Namespace
