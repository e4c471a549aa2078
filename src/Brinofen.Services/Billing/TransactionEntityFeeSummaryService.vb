Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

''' <summary>The stored (authorised) fee summaries of a store's remittance period and their daily details.</summary>
Public Class TransactionEntityFeeSummaryService

    ''' <summary>A summary holding the totals of the list.</summary>
    Public Shared Function CalculateFeeTotal(ByVal feeSummaryList As TransactionEntityFeeSummaryCollection) As TransactionEntityFeeSummary
        ' The totals accumulate onto a new summary built from TransactionEntityFeeSummary.Empty,
        ' so an empty list returns that starting summary with nothing added. Only the four money
        ' amounts are summed and nothing is rounded, so FormatFeeCurrencyValues must be called if
        ' cents are wanted; for example, FeeTotal values of 10.25 and 4.10 give 14.35.
        Dim total As New TransactionEntityFeeSummary(TransactionEntityFeeSummary.Empty)
        For Each summary As TransactionEntityFeeSummary In feeSummaryList
            total.FeeNetTotal += summary.FeeNetTotal
            total.FeeTax += summary.FeeTax
            total.FeeTotal += summary.FeeTotal
            total.PayAmount += summary.PayAmount
        Next
        Return total
    End Function

    ''' <summary>
    ''' Makes one query for the period's summaries and then one more query per summary for its daily
    ''' details, so a period with three summaries costs four round trips.
    ''' </summary>
    Public Shared Function GetByEntityIDAndPeriod(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date) As TransactionEntityFeeSummaryCollection
        Dim summaries As New TransactionEntityFeeSummaryCollection
        Using reader As IDataReader = RemittanceData.qryMMSTransactionEntityFeeSummary_ListByEntityIDPeriod_Reader(entityId, startDate, endDate)
            ' The summary reader is closed when this Using ends, before any detail reader is
            ' opened, so at most one reader is open at a time.
            summaries.AddRange(Data.RepositoryMapper.ReadList(Of List(Of TransactionEntityFeeSummary))(reader))
        End Using
        For Each summary As TransactionEntityFeeSummary In summaries
            Using reader As IDataReader = RemittanceData.qryMMSTransactionEntityFeeSummaryDetail_ListBySummaryID_Reader(summary.TransactionEntityFeeSummaryID)
                ' Each summary's detail list is replaced, not appended to, so the returned
                ' summaries carry only what is stored.
                summary.TransactionEntityFeeSummaryDetailList = Data.RepositoryMapper.ReadList(Of TransactionEntityFeeSummaryDetailList)(reader)
            End Using
        Next
        Return summaries
    End Function

    ''' <summary>Fills each authorised remittance's fee summaries from the stored ones of the period, and its fee total.</summary>
    Public Shared Sub SetSummaryByEntityIDAndPeriod(ByVal authorisedList As EntityRemittanceCollection, ByVal period As MxPeriod)
        ' Remittances with no stored summaries for the period are left as they are, including
        ' their FeeTotal.
        For Each remittance As EntityRemittance In authorisedList
            Dim summaries = GetByEntityIDAndPeriod(remittance.EntityID, period.StartDate, period.EndDate)
            If summaries.Any() Then
                ' Appends to whatever FeeSummaryList already holds, so calling this twice for the
                ' same remittance adds the stored summaries a second time.
                remittance.FeeSummaryList.AddRange(summaries)
                ' FeeTotal is taken from the whole FeeSummaryList, including summaries that were
                ' there before this call, not only the ones just read.
                remittance.FeeTotal = CalculateFeeTotal(remittance.FeeSummaryList).FeeTotal
            End If
        Next
    End Sub

    ''' <summary>Stores the summaries with their daily details for the remittance's store and period.</summary>
    Public Shared Sub SaveToDatabase(ByVal feeSummaryList As TransactionEntityFeeSummaryCollection, ByVal entityRemittance As EntityRemittance, ByVal transaction As SqlTransaction)
        ' The store and period come from entityRemittance rather than from each summary, so every
        ' row is filed under that remittance's keys.
        For Each summary As TransactionEntityFeeSummary In feeSummaryList
            ' The summary is inserted first because its new id is the key under which its details
            ' are stored; the same transaction is used throughout so the caller decides whether
            ' everything is kept.
            Dim summaryId = CLng(RemittanceData.qryMMSTransactionEntityFeeSummary_Insert_Scalar(entityRemittance.EntityID, entityRemittance.StartDate, entityRemittance.EndDate, summary, transaction))
            For Each detail As TransactionEntityFeeSummaryDetail In summary.TransactionEntityFeeSummaryDetailList
                RemittanceData.qryMMSTransactionEntityFeeSummaryDetail_Insert(summaryId, detail, transaction)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Details are stored under summary ids, so run this with DeleteSummary in the same transaction
    ''' to clear a period completely.
    ''' </summary>
    Public Shared Function DeleteSummaryDetail(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal transaction As SqlTransaction) As Integer
        Return RemittanceData.qryMMSTransactionEntityFeeSummaryDetail_DeleteByEntityIDPeriod(entityId, startDate, endDate, transaction)
    End Function

    Public Shared Function DeleteSummary(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal transaction As SqlTransaction) As Integer
        Return RemittanceData.qryMMSTransactionEntityFeeSummary_DeleteByEntityIDPeriod(entityId, startDate, endDate, transaction)
    End Function

End Class

''' <summary>The stored (authorised) payment lines of a store's remittance period.</summary>
Public Class TransactionEntityPaymentSummaryService

    ''' <summary>A line holding the amounts due and paid of the list.</summary>
    Public Shared Function GetPaymentSummaryTotal(ByVal remittanceItemList As TransactionEntityPaymentSummaryCollection) As TransactionEntityPaymentSummary
        ' Only TotalDue and PayAmount are summed; every other field of the returned line keeps its
        ' default. For example, dues of 100 and 40 with payments of 60 and 40 give 140 due and 100
        ' paid.
        Dim total As New TransactionEntityPaymentSummary()
        For Each item As TransactionEntityPaymentSummary In remittanceItemList
            total.TotalDue += item.TotalDue
            total.PayAmount += item.PayAmount
        Next
        Return total
    End Function

    Public Shared Function GetByEntityIDAndPeriod(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date) As TransactionEntityPaymentSummaryCollection
        Using reader As IDataReader = RemittanceData.qryMMSTransactionEntityPaymentSummary_ListByEntityIDPeriod_Reader(entityId, startDate, endDate)
            ' The collection is fully built from the reader before the Using disposes it.
            Return Data.RepositoryMapper.ReadList(Of TransactionEntityPaymentSummaryCollection)(reader)
        End Using
    End Function

    Public Shared Sub SaveToDatabase(ByVal remittanceItemList As TransactionEntityPaymentSummaryCollection, ByVal entityRemittance As EntityRemittance, ByVal transaction As SqlTransaction)
        For Each item As TransactionEntityPaymentSummary In remittanceItemList
            ' One insert per line, with no id returned and no totals stored.
            RemittanceData.qryMMSTransactionEntityPaymentSummary_Insert(entityRemittance.EntityID, entityRemittance.StartDate, entityRemittance.EndDate, item, transaction)
        Next
    End Sub

    Public Shared Function Delete(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal transaction As SqlTransaction) As Integer
        Return RemittanceData.qryMMSTransactionEntityPaymentSummary_DeleteByEntityIDPeriod(entityId, startDate, endDate, transaction)
    End Function

End Class

''' <summary>The supplier invoices a store's remittance period pays.</summary>
Public Class TransactionEntityInvoiceSummaryService

    ''' <summary>
    ''' Fills each remittance's invoice list and total: the stored (matched) invoices when
    ''' authorised, else the period's invoices, each matched and due at its gross amount.
    ''' </summary>
    Public Shared Sub SetInvoiceListByEntityIDAndPeriod(ByVal remittances As EntityRemittanceCollection, ByVal period As MxPeriod, ByVal authorised As Boolean)
        For Each remittance As EntityRemittance In remittances
            ' The authorised flag selects the rows in the query as well as deciding the handling
            ' below.
            Using reader As IDataReader = RemittanceData.qryMMSTransactionEntityInvoiceSummary_ListByEntityIDPeriod_Reader(remittance.EntityID, period.StartDate, period.EndDate, authorised)
                ' The invoice list is replaced on each call, unlike the fee summaries, which are
                ' appended.
                remittance.InvoiceList = New InvoiceList(reader)
            End Using
            If Not authorised Then
                ' For unauthorised periods each invoice is shown as matched and fully paid, in
                ' memory only; nothing is saved here.
                For Each invoice In remittance.InvoiceList
                    invoice.IsMatchedAsBoolean = True
                    invoice.PayAmount = invoice.TotalAmountGross
                Next
            End If
            ' The total is the sum of PayAmount, so unauthorised invoices with gross amounts of
            ' 120 and 80 give an InvoiceTotal of 200, while authorised invoices use their stored
            ' PayAmount.
            remittance.InvoiceTotal = remittance.InvoiceList.Sum(Function(i) i.PayAmount)
        Next
    End Sub

    ''' <summary>Deletes the period's stored invoices and marks the invoices unmatched again.</summary>
    Public Shared Sub DeleteAndResetIsMatched(ByVal entityRemittance As EntityRemittance, ByVal transaction As SqlTransaction)
        ' Deleting and resetting happen in a single data call within the caller's transaction.
        RemittanceData.qryMMSTransactionEntityInvoiceSummary_DeleteAndResetIsMatched(entityRemittance.EntityID, entityRemittance.StartDate, entityRemittance.EndDate, transaction)
    End Sub

End Class
