Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An imported stock transfer between two stores: the header and its item lines.</summary>
    Public Class TransactionTransferImport
        Inherits ImportRecordBase

        Public Property TransferRecordCode As String
        Public Property FromStoreNumber As String
        Public Property ToStoreNumber As String
        ''' <summary>
        ''' These are not read from the import values, so FromEntityID and ToEntityID stay 0 until a
        ''' caller sets them.
        ''' </summary>
        Public Property FromEntityID As Long
        Public Property ToEntityID As Long
        Public Property TransferDate As Date
        Public Property ReceivedDate As Date
        Public Property Comment As String
        ''' <summary>
        ''' Each import gets its own empty line list, and the constructor adds no lines to it.
        ''' </summary>
        Public Property LineItems As New TransactionTransferDetailImportList

        ''' <summary>
        ''' The base constructor takes the values first. Each header property is then pulled from
        ''' them by its own key through Field.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            TransferRecordCode = Field(Of String)("TransferRecordCode")
            FromStoreNumber = Field(Of String)("FromStoreNumber")
            ToStoreNumber = Field(Of String)("ToStoreNumber")
            TransferDate = Field(Of Date)("TransferDate")
            ReceivedDate = Field(Of Date)("ReceivedDate")
            Comment = Field(Of String)("Comment")
        End Sub

    End Class

End Namespace
