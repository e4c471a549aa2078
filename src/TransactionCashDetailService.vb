' Wraps the TransactionCashDetailData query layer for cash detail and cash total records: reads by
' entity and date, updates from cash deposits, POS figures and the transaction summary, and keeps
' export bookkeeping per accounting system. Every method makes one data-layer call inside the same
' Try block. A caught exception goes to the Enterprise Library "Service Policy", and the method
' rethrows only when the policy asks it to; otherwise it goes on with its default result (-1 rows,
' Nothing, or 0). UpdateCashDetailFromTransactionSummary then calls UpdateCashTotalFromCashDetail,
' so detail rows are refreshed before the period totals, and both calls share the caller's
' optional SqlTransaction.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

''' --------------------------------------------------------------------------------
''' <summary>
''' Cash Detail Services
''' </summary>
''' --------------------------------------------------------------------------------
Public Class TransactionCashDetailService

    ''' <summary>
    ''' Passes the entity, fiscal year, date range and current date straight to the cash-deposit
    ''' update and returns its row count. It has no SqlTransaction parameter, so unlike the POS and
    ''' summary updates it cannot join a caller's transaction through this method.
    ''' </summary>
    Public Overloads Shared Function UpdateFromCashDeposit(ByVal entityID As Int64, _
                                                           ByVal fiscalYear As String, _
                                                           ByVal startDate As Date, _
                                                           ByVal endDate As Date, _
                                                           ByVal currentDate As Date) As Integer
        ' -1 is the sentinel kept when the query throws and the policy does not rethrow, so
        ' callers can tell a swallowed failure from 0 rows updated.
        Dim rows As Integer = -1

        Try

            rows = Brinofen.Data.TransactionCashDetailData.qryMMSTransactionCashDetail_UpdateFromCashDeposit(entityID, fiscalYear, startDate, endDate, currentDate)

        Catch ex As Exception

            ' HandleException returns True when the policy wants the exception propagated; the
            ' bare Throw then rethrows the original exception with its stack trace. When it
            ' returns False, execution falls through to the Return with rows still -1.
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return rows

    End Function

    ''' <summary>
    ''' Returns the first row of the first table from the GetByStartDate query for this entity and
    ''' start date. It returns Nothing when there is no row or when a query failure was handled
    ''' without rethrowing. Any further rows are ignored.
    ''' </summary>
    Public Shared Function GetNetSalesByEntityStartDate(ByVal entityID As Int64, _
                                                        ByVal startDate As Date) As DataRow

        ' Starts as Nothing so that a handled exception leaves a defined value for the row check
        ' below.
        Dim Data As DataSet = Nothing

        Dim row As DataRow
        Try

            Data = Brinofen.Data.TransactionCashDetailData.qryMMSTransactionCashDetail_GetByStartDate(entityID, startDate)

        Catch ex As Exception

            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        ' Data is still Nothing if the query threw and the policy did not rethrow, so this check
        ' must come before indexing Tables(0).Rows(0).
        If ServicesUtility.DataSetHasRows(Data) Then
            row = Data.Tables(0).Rows(0)
            Return row
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Adds up the net total (terminal - sub account) from mms_tran_cash_detail for 
    ''' each entity based on entity ID and a date range
    ''' </summary>
    Public Shared Function GetNetSalesByEntityDateRange(ByVal entityID As Int64, _
                                                        ByVal startDate As Date, _
                                                        ByVal endDate As Date) As Double

        ' Stays Nothing when the query fails and the policy swallows the exception, which the row
        ' check below then turns into a 0 total.
        Dim Data As DataSet = Nothing

        Dim Total As Double
        Try

            Data = Brinofen.Data.TransactionCashDetailData.qryMMSTransactionCashDetail_GetNetSalesByEntityDateRange(entityID, startDate, endDate)

        Catch ex As Exception

            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        If ServicesUtility.DataSetHasRows(Data) Then
            ' Reads only the NetSales column of the first row and converts it with CDbl. An empty
            ' result and a swallowed failure both return 0, so callers cannot tell "no sales in
            ' the range" from "query failed".
            Total = CDbl(Data.Tables(0).Rows(0)("NetSales"))
            Return Total
        Else
            Return 0
        End If

    End Function
    ''' <summary>
    ''' This returns all the data associated with each transaction cash detail from Sales Journal
    ''' and Cash Deposit between a specific date range.
    ''' </summary>
    ''' <returns>DataRow</returns>
    Public Shared Function GetSalesByEntityDateRange(ByVal entityID As Int64, _
                                                        ByVal startDate As Date, _
                                                        ByVal endDate As Date) As DataRow

        ' Stays Nothing on a handled failure, and the method then returns Nothing rather than a
        ' row.
        Dim Data As DataSet = Nothing

        Dim SalesData As DataRow
        Try

            Data = Brinofen.Data.TransactionCashDetailData.qryMMSTransactionCashDetail_GetSalesByEntityDateRange(entityID, startDate, endDate)

        Catch ex As Exception

            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        ' Returns only the first row of the first table, so the query is expected to produce a
        ' single aggregated row for the entity and range. No rows, or a swallowed failure, gives
        ' Nothing.
        If ServicesUtility.DataSetHasRows(Data) Then
            SalesData = Data.Tables(0).Rows(0)
            Return SalesData
        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' This updates mms_tran_cash_detail from the transaction summary
    ''' and then updates the cash totals for the period
    ''' </summary>
    Public Shared Function UpdateCashDetailFromTransactionSummary(ByVal fiscalYear As String, _
                                                                  ByVal periodNo As Integer, _
                                                                  ByVal startDateInclusive As Date, _
                                                                  ByVal endDateExclusive As Date, _
                                                                  ByVal entityId As Int64, _
                                                                  Optional ByVal transaction As SqlTransaction = Nothing) As Integer

        ' -1 is returned when the detail update throws and the policy does not rethrow, even
        ' though the total update below still runs.
        Dim rows As Integer = -1

        Try
            ' Only the date range, entity and transaction reach the detail update; fiscalYear and
            ' periodNo are used only for the total update that follows. The parameter names mark
            ' the start as inclusive and the end as exclusive; both dates are passed through
            ' unchanged.
            rows = Brinofen.Data.TransactionCashDetailData.qryMMSTransactionCashDetail_UpdateFromTransactionSummary(startDateInclusive, endDateExclusive, entityId, transaction)

        Catch ex As Exception

            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try
        ' Totals are rebuilt from the detail rows, so this call must come after the detail update;
        ' reversing the order would total stale detail. It runs even if the detail update failed
        ' and was handled. Its row count is discarded, and the same transaction is passed so both
        ' updates share it when one is given.
        UpdateCashTotalFromCashDetail(fiscalYear, periodNo, entityId, transaction)
        Return rows

    End Function

    ''' <summary>
    ''' Can also be called on its own to recompute the cash total for one entity, fiscal year and
    ''' period. It is keyed by period rather than by date range, and it returns the affected row
    ''' count, or -1 on a handled failure.
    ''' </summary>
    Public Shared Function UpdateCashTotalFromCashDetail(ByVal fiscalYear As String, _
                ByVal periodNo As Integer, _
    ByVal entityId As Int64, _
    Optional ByVal transaction As SqlTransaction = Nothing) As Integer

        Dim rows As Integer = -1

        Try
            rows = Brinofen.Data.TransactionCashDetailData.qryMMSTransactionCashTotal_UpdateFromCashDetail(fiscalYear, periodNo, entityId, transaction)

        Catch ex As Exception

            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rows
    End Function
    ''' <summary>
    ''' This method updates the cash detail records from POS figures.
    ''' </summary>
    Public Overloads Shared Function UpdateFromPOS(ByVal entityID As Int64, _
                                                       ByVal fiscalYear As String, _
                                                       ByVal startDate As Date, _
                                                       ByVal endDate As Date, _
                                                       ByVal currentDate As Date, _
                                                       ByVal customerCount As Double, _
                                                       ByVal cash_In_Draw As Double, _
                                                       ByVal gST_Amount As Double, _
                                                       ByVal transactionCashTotalID As Int64, _
                                                       ByVal transactionCashDetailID As Int64, _
                                                       Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim rows As Integer = -1

        Try

            ' Passes the POS figures (customer count, cash in drawer, GST amount) together with
            ' the IDs of both the cash total and the cash detail record, plus the optional
            ' transaction. The query therefore targets existing records, and the method returns
            ' its row count, or -1 on a handled failure.
            rows = Brinofen.Data.TransactionCashDetailData.qryMMSTransactionCashDetail_UpdateFromPOS(entityID, fiscalYear, startDate, endDate, currentDate, _
                                                                                            customerCount, cash_In_Draw, gST_Amount, transactionCashTotalID, _
                                                                                            transactionCashDetailID, _
                                                                                            transaction)

        Catch ex As Exception

            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return rows

    End Function
    ''' <summary>
    ''' This returns the associated cash detail by entity id and a specific start date.
    ''' </summary>
    Public Overloads Shared Function GetByEntityIdStartDate(ByVal entityID As Int64, _
                                                            ByVal startDate As Date, _
                                                            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet

        Dim data As DataSet = Nothing

        Try
            ' Asks for the result table to be named "table0", passes Nothing for the argument
            ' after it, and forwards the optional transaction so the read can see uncommitted
            ' changes made in that transaction.
            data = Brinofen.Data.TransactionCashDetailData.qryMMSTransactionCashDetail_GetByEntityIDStartDate(entityID, startDate, "table0", Nothing, transaction)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Returns the whole DataSet, not a single row; on a handled failure data is Nothing and so
        ' is the result. Callers must check the table contents themselves.
        If ServicesUtility.DataSetValid(data) Then
            Return data
        Else

            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Unlike UpdateFromPOS, this needs no existing record IDs. It passes the entity type, owner
    ''' entity, period number and a GST figure alongside the POS amounts, so a single data call can
    ''' either insert or update the detail and total rows for the business date. It returns that
    ''' call's row count, or -1 on a handled failure.
    ''' </summary>
    Public Shared Function InsertOrUpdateFromPOS(ByVal entityID As Int64, _
                                                ByVal fiscalYear As String, _
                                                ByVal startDate As Date, _
                                                ByVal endDate As Date, _
                                                ByVal transactionBusinessDate As Date, _
                                                ByVal customerCount As Double, _
                                                ByVal cash_In_Draw As Double, _
                                                ByVal gST_Amount As Double, _
                                                ByVal entityTypeID As Int64, _
                                                ByVal ownerEntityID As Int64, _
                                                ByVal periodNo As Integer, _
                                                ByVal gST As Double, _
                                                Optional ByVal transaction As SqlTransaction = Nothing) As Integer

        Dim rows As Integer = -1

        Try

            rows = Brinofen.Data.TransactionCashDetailData.qryMMSTransactionCashDetailAndTotal_InsertOrUpdateFromPOS(entityID, fiscalYear, startDate, endDate, transactionBusinessDate, customerCount, cash_In_Draw, gST_Amount, entityTypeID, ownerEntityID, periodNo, gST, transaction)

        Catch ex As Exception

            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return rows

    End Function
    ''' <summary>
    ''' This returns the associated cash detail by entity id and a specific start date and end date.
    ''' </summary>
    Public Overloads Shared Function GetCashDetailListByDate_MYOB(ByVal entityID As Int64, ByVal startDate As Date, ByVal endDate As Date) As DataSet

        Dim data As DataSet = Nothing

        Try
            ' Uses the _MYOB list query for the same entity and date range that
            ' GetCashDetailListByDate below takes; only the query called differs between the two
            ' methods.
            data = Brinofen.Data.TransactionCashDetailData.qryMMSTransactionCashDetail_ListByDate_MYOB(entityID, startDate, endDate)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' A handled failure leaves data as Nothing, and the caller receives Nothing instead of an
        ' empty DataSet.
        If ServicesUtility.DataSetValid(data) Then
            Return data
        Else

            Return Nothing
        End If

    End Function

    '  ===================        ===================        ===================
    '  
    '                      Data Export Methods
    '
    '  ===================        ===================        ===================

#Region " General Ledger Export Methods "


    Public Overloads Shared Function GetCashDetailListByDate(ByVal entityID As Int64, ByVal startDate As Date, ByVal endDate As Date) As DataSet

        Dim data As DataSet = Nothing

        Try
            ' Lists the cash detail rows for the entity between startDate and endDate for the
            ' general ledger export. The whole DataSet is returned as the query shapes it.
            data = Brinofen.Data.TransactionCashDetailData.qryMMSTransactionCashDetail_ListByDate(entityID, startDate, endDate)

        Catch ex As Exception

            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        If ServicesUtility.DataSetValid(data) Then
            Return data
        Else

            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Inserts export records for the entity over the ID range from the start ID to the end ID,
    ''' tagged with accountingSystemName, and returns the inserted row count, or -1 on a handled
    ''' failure. The same name is the key the MaxDate, CountByDate and GapByDate queries below
    ''' filter on.
    ''' </summary>
    Public Shared Function InsertTransactionCashDetailExport(ByVal entityID As Int64, ByVal startTransactionPurchaseJournalID As Int64, ByVal endTransactionPurchaseJournalID As Int64, ByVal accountingSystemName As String) As Integer

        Dim rows As Integer = -1

        Try
            rows = Brinofen.Data.TransactionCashDetailData.qryMMSTransactionCashDetailExport_Insert(entityID, startTransactionPurchaseJournalID, endTransactionPurchaseJournalID, accountingSystemName)

        Catch ex As Exception

            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return rows

    End Function

    Public Shared Function GetTransactionCashDetailExport_MaxDate(ByVal entityID As Int64, ByVal accountingSystemName As String) As DataSet

        Dim data As DataSet = Nothing

        Try
            ' Reads the latest export date recorded for this entity and accounting system. The
            ' value sits inside the returned DataSet, so the caller must extract it and handle a
            ' Nothing result.
            data = Brinofen.Data.TransactionCashDetailData.qryMMSTransactionCashDetailExport_MaxDate(entityID, accountingSystemName)

        Catch ex As Exception

            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        If ServicesUtility.DataSetValid(data) Then
            Return data
        Else

            Return Nothing
        End If
    End Function

    Public Shared Function GetTransactionCashDetailExport_CountByDate(ByVal entityID As Int64, ByVal startDate As Date, ByVal endDate As Date, ByVal accountingSystemName As String) As DataSet

        Dim data As DataSet = Nothing

        Try
            ' Counts export records for the entity, date range and accounting system. The count is
            ' returned inside a DataSet rather than as an Integer.
            data = Brinofen.Data.TransactionCashDetailData.qryMMSTransactionCashDetailExport_CountByDate(entityID, startDate, endDate, accountingSystemName)

        Catch ex As Exception

            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        If ServicesUtility.DataSetValid(data) Then
            Return data
        Else

            Return Nothing
        End If
    End Function

    Public Overloads Shared Function GetTransactionCashDetailExport_GapByDate(ByVal entityID As Int64, ByVal startDate As Date, ByVal endDate As Date, ByVal accountingSystemName As String) As DataSet

        Dim data As DataSet = Nothing

        Try
            ' Runs the gap query over the export records for the entity, range and accounting
            ' system, and returns its result set unchanged, or Nothing on a handled failure.
            data = Brinofen.Data.TransactionCashDetailData.qryMMSTransactionCashDetailExport_GapByDate(entityID, startDate, endDate, accountingSystemName)

        Catch ex As Exception

            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        If ServicesUtility.DataSetValid(data) Then
            Return data
        Else

            Return Nothing
        End If
    End Function

    Public Overloads Shared Function GetTransactionCashDetail_CountByDate(ByVal entityID As Int64, ByVal startDate As Date, ByVal endDate As Date) As DataSet

        Dim data As DataSet = Nothing

        Try
            ' Counts the cash detail records themselves rather than the export records, so it
            ' takes no accounting system name. Like the other getters here, it returns Nothing
            ' when a failure is handled.
            data = Brinofen.Data.TransactionCashDetailData.qryMMSTransactionCashDetail_CountByDate(entityID, startDate, endDate)

        Catch ex As Exception

            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        If ServicesUtility.DataSetValid(data) Then
            Return data
        Else

            Return Nothing
        End If
    End Function
#End Region


End Class
