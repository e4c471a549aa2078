Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Cash
Imports Brinofen.Data
Imports RENVATEC.Utilities

Namespace Cash
    ''' <summary>A store counts as new for float counts until its first float count is saved.</summary>
    Public Class BankingFloatCountValidationService
        Implements Cash.Interfaces.IBankingFloatCountValidationService

        Public Function IsNewStore(ByVal entityId As Long) As Boolean Implements Cash.Interfaces.IBankingFloatCountValidationService.IsNewStore
            Return CInt(BankingData.qryMMSBankingFloatCount_CountByEntityID_Scalar(entityId)) = 0
        End Function
    End Class

    ''' <summary>The reimbursable part (department, subject, item) of a petty cash transaction.</summary>
    Public Class TransactionPettyCashReimbursableService
        Implements Cash.Interfaces.ITransactionPettyCashReimbursableService

        Public Function GetTransactionPettyCashReimbursableById(ByVal transactionPettyCashId As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As TransactionPettyCashReimbursable Implements Cash.Interfaces.ITransactionPettyCashReimbursableService.GetTransactionPettyCashReimbursableById
            Using reader As IDataReader = TransactionPettyCashData.qryMMSTransactionPettyCashReimbursable_GetByID_Reader(transactionPettyCashId, transaction)
                Return Data.RepositoryMapper.ReadObject(Of TransactionPettyCashReimbursable)(reader)
            End Using
        End Function

        Public Sub DeleteTransactionPettyCashReimbursable(ByVal reimbursable As TransactionPettyCashReimbursable, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) Implements Cash.Interfaces.ITransactionPettyCashReimbursableService.DeleteTransactionPettyCashReimbursable
            TransactionPettyCashData.qryMMSTransactionPettyCashReimbursable_Delete(reimbursable.TransactionPettyCashID, transaction)
        End Sub
    End Class

    ''' <summary>The store's net sales (terminal less sub account) over a range.</summary>
    Public Class NetSalesKpi
        Implements Cash.Interfaces.INetSalesKpi

        Public Property EntityId As Long Implements Cash.Interfaces.INetSalesKpi.EntityId

        Public Function GetTotal(ByVal range As DateRange) As Decimal? Implements Cash.Interfaces.INetSalesKpi.GetTotal
            Return CDec(TransactionCashDetailService.GetNetSalesByEntityDateRange(EntityId, range.Start, range.End))
        End Function
    End Class
End Namespace

''' <summary>Corrections of polled transaction summaries.</summary>
Public Class TransactionSummaryService
    Implements Interfaces.ITransactionSummaryService

    ''' <summary>Applies the correction to the store's transaction summary and the totals built from it.</summary>
    Public Sub DataCorrection(ByVal dataCorrection As TransactionDataCorrection) Implements Interfaces.ITransactionSummaryService.DataCorrection
        TransactionSummaryData.qryMMSTransactionSummary_DataCorrection(dataCorrection)
    End Sub

    ''' <summary>The store's tax-exempt transactions between the dates, one summary (with its customer) each.</summary>
    Public Shared Function GetTaxExemptTransactions(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date) As TransactionSummaryList
        Using reader As IDataReader = TransactionSummaryData.qryMMSTransactionSummary_ListTaxExempt_Reader(entityID, startDate, endDate)
            Return Data.RepositoryMapper.ReadList(Of TransactionSummaryList)(reader)
        End Using
    End Function

    ''' <summary>The POS transaction numbers polled for the store's business day.</summary>
    Public Shared Function GetPosTransactionIds(ByVal entityID As Long, ByVal businessDay As Date) As List(Of Long)
        Using reader As IDataReader = TransactionSummaryData.qryMMSTransactionSummary_ListPosTransactionIDs_Reader(entityID, businessDay)
            Return Data.RepositoryMapper.ReadList(Of List(Of Long))(reader)
        End Using
    End Function

    ''' <summary>Saves an imported sales adjustment: the new row's id, -2 when it is already there, 0 or less when it is not saved.</summary>
    Public Shared Function InsertImportAdjustment(ByVal adjustment As SalesAdjustmentImport) As Integer
        Return CInt(TransactionSummaryData.qryMMSTransactionSummary_InsertImportAdjustment_Scalar(adjustment))
    End Function
End Class
