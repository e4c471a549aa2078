' Service methods for cash count records. Each public method makes one data-layer query, or a
' short chain of them, and passes any exception to the Enterprise Library "Service Policy". The
' exception is rethrown only when the policy asks; otherwise a default such as -1, 0, Nothing or
' Long.MinValue is returned. A count is a header row plus detail lines, and SaveCount writes the
' header before the lines that are keyed on its TransactionCashCountID. Callers that pass in an
' SqlTransaction own its commit and rollback.
Imports Brinofen.Data
Imports System.Data.SqlClient

Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling


Public Class TransactionCashCountService

#Region "NotTransactionEnabled"

    ''' <summary>
    ''' Writes the header fields of an existing count inside the caller's transaction, and this
    ''' method never commits or rolls back. Returns the query's result, or -1 when the exception
    ''' policy swallows a failure.
    ''' </summary>
    Public Shared Function UpdateForOfflineCashup(ByVal transactionCashCount As CashCount, ByVal transaction As SqlTransaction) As Integer

        Dim result As Integer = -1

        Try

            With transactionCashCount

                result = Brinofen.Data.TransactionCashCountData.qryRENVATECTransactionCashCount_UpdateForOffline(.EntityID, .Total, .AmountToCompare, .Variance, .Registers, .Custom1, .Custom2, .TimeStamp, .ClerkName, .Used, .UserID, .ManagerID, .Custom3, .Custom4, .Custom5, .Custom6, .Custom7, .Custom8, .ExcludeTotalCustom1, .CompareAmountDetail1, .CompareAmountDetail2, .CompareAmountDetail3, .TransactionCashCountID, transaction)

            End With

        Catch ex As Exception
            ' HandleException returns True when the policy wants the exception rethrown, and a
            ' bare Throw keeps the original stack trace. When it returns False, the default result
            ' set above is returned instead.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result

    End Function

#End Region

#Region "TransactionEnabled"

    ''' <summary>
    ''' Looks up the clerk's starting float row through GetStartingFloat and takes its
    ''' TransactionCashCountID. Long.MinValue marks not found, both when no row comes back and as
    ''' the fallback handed to LongValue, so callers must test for Long.MinValue rather than zero or
    ''' -1.
    ''' </summary>
    Public Shared Function GetStartingFloatID(ByVal entityId As Long, ByVal storeDate As DateTime, ByVal clerkName As String, Optional ByVal useBusinessDayLogic As Boolean = False) As Long
        Dim ds As DataRow = _
            GetStartingFloat(entityId, storeDate, clerkName, useBusinessDayLogic)

        If ds IsNot Nothing Then

            Return RENVATEC.Utilities.MxDataUtility.LongValue( _
                ds("TransactionCashCountID"), _
                Long.MinValue)

        End If

        Return Long.MinValue
    End Function

    ''' <summary>
    ''' gets a cash count for the given ID including the line items and their denominations
    ''' </summary>
    ''' <param name="countId">the id of the cash count</param>
    ''' <returns>the fully loaded cash count or nothing</returns>
    Public Shared Function GetCashCountWithDenominations(ByVal countId As Long) As CashCount
        Dim cashCount As CashCount = GetCashCount(countId)

        If cashCount IsNot Nothing Then
            ' Denominations come from the currency of the count's entity and are attached to the
            ' detail list that GetCashCount already loaded. A missing count skips this step and
            ' Nothing is returned.
            Dim denominations As DenominationSet = CurrencyService.GetByEntity(cashCount.EntityID).GetDenominationSet
            cashCount.Details.SetDenominations(denominations)
        End If

        Return cashCount
    End Function

    ''' <summary>
    ''' Loads one header and then its detail lines through a second reader, opened while the header
    ''' reader is still open and only when a header row was read. Returns Nothing when the ID is not
    ''' found or a swallowed failure stops the load. Denominations are not attached here.
    ''' </summary>
    Public Shared Function GetCashCount(ByVal countId As Long) As CashCount
        Dim cashcount As CashCount = Nothing
        Try
            Using dr As IDataReader = Data.TransactionCashCountData.qryRENVATECTransactionCashCount_Select_Reader(countId, Nothing)
                'query returns one row
                If dr.Read Then
                    cashcount = New CashCount(dr)
                    If cashcount IsNot Nothing Then
                        'get list of counts
                        Using dr2 As IDataReader = Data.TransactionCashCountData.qryRENVATECTransactionCashCountDetail_Select_Reader(countId, Nothing)
                            cashcount.Details = New CashCountDetailList(dr2, True)
                        End Using
                    End If
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return cashcount
    End Function

    ''' <summary>
    ''' Reader-based form of GetLastStartingFloatForUser. It builds a CashCount from the first row
    ''' only and, unlike GetCashCount, loads no detail lines. Returns Nothing when there is no row
    ''' or a failure is swallowed.
    ''' </summary>
    Public Shared Function GetLastStartingFloatForUser_Reader(ByVal entityId As Long, ByVal storeDate As DateTime, ByVal userId As Long, Optional ByVal useBusinessDayLogic As Boolean = False) As CashCount
        Dim result As CashCount = Nothing
        Try
            Using dr As IDataReader = _
                Data.TransactionCashCountData.qryRENVATECTransactionCashCount_GetLastStartingFloatForUser_Reader( _
                    entityId, storeDate, userId, useBusinessDayLogic, Nothing)

                If dr.Read() Then
                    result = New CashCount(dr)

                End If

            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Returns the first row of the first table, or Nothing. Only DataSetHasRows guards the Rows(0)
    ''' access here, unlike GetStartingFloat, and that check also runs after a swallowed failure has
    ''' left ds as Nothing.
    ''' </summary>
    Public Shared Function GetLastStartingFloatForUser(ByVal entityId As Long, ByVal storeDate As DateTime, ByVal userId As Long, Optional ByVal useBusinessDayLogic As Boolean = False) As DataRow
        Dim ds As DataSet = Nothing
        Try
            ds = Data.TransactionCashCountData.qryRENVATECTransactionCashCount_GetLastStartingFloatForUser( _
                entityId, storeDate, userId, useBusinessDayLogic, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If DataSetHasRows(ds) Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Uses the same Long.MinValue not-found convention as GetStartingFloatID, but matches on user
    ''' ID instead of clerk name.
    ''' </summary>
    Public Shared Function GetLastStartingFloatIDForUser(ByVal entityId As Long, ByVal storeDate As DateTime, ByVal userId As Long, Optional ByVal useBusinessDayLogic As Boolean = False) As Long
        Dim ds As DataRow = _
            GetLastStartingFloatForUser(entityId, storeDate, userId, useBusinessDayLogic)

        If ds IsNot Nothing Then

            Return RENVATEC.Utilities.MxDataUtility.LongValue( _
                ds("TransactionCashCountID"), _
                Long.MinValue)

        End If

        Return Long.MinValue

    End Function

    ''' <summary>
    ''' Gets the latest starting float for the given entity & store date for a given clerk
    ''' </summary>
    ''' <param name="entityId">The entity to check the float for</param>
    ''' <param name="storeDate">The date (business day logic applied) to check</param>
    ''' <param name="clerkName">The name of the cashier that made the starting float</param>
    ''' <param name="useBusinessDayLogic">boolean that flags whether to apply alternative date logic</param>
    Public Shared Function GetStartingFloat(ByVal entityId As Long, ByVal storeDate As DateTime, ByVal clerkName As String, Optional ByVal useBusinessDayLogic As Boolean = False) As DataRow
        Dim ds As DataSet = Nothing
        Try
            ds = Data.TransactionCashCountData.qryRENVATECTransactionCashCount_GetStartingFloat(entityId, storeDate, clerkName, useBusinessDayLogic, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' Rows(0) is read only after both helpers accept the DataSet; in every other case Nothing
        ' is returned.
        If DataSetValid(ds) AndAlso DataSetHasRows(ds) Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Gets all the starting float for a given entity & store date
    ''' </summary>
    ''' <param name="entityId">The entity to check the float for</param>
    ''' <param name="storeDate">The date (business day logic applied) to check</param>
    ''' <param name="useBusinessDayLogic">boolean that flags whether to apply alternative date logic</param>
    Public Shared Function GetStartingFloats(ByVal entityId As Long, ByVal storeDate As DateTime, Optional ByVal useBusinessDayLogic As Boolean = False) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Data.TransactionCashCountData.qryRENVATECTransactionCashCount_GetStartingFloats(entityId, storeDate, useBusinessDayLogic, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Only DataSetValid is checked here, with no row check, so the caller gets the whole
        ' DataSet for the day or Nothing.
        If DataSetValid(ds) Then

            Return ds

        Else

            Return Nothing

        End If

    End Function

    ''' <summary>
    ''' Gets all the starting float for a given entity & store date
    ''' </summary>
    ''' <param name="entityId">The entity to check the float for</param>
    ''' <param name="storeDate">The date (business day logic applied) to check</param>
    ''' <param name="useBusinessDayLogic">boolean that flags whether to apply alternative date logic</param>
    Public Shared Function GetStartingFloatList(ByVal entityId As Long, ByVal storeDate As DateTime, Optional ByVal useBusinessDayLogic As Boolean = False) As CashCountList
        ' Runs the same starting float lookup as GetStartingFloats but reads it into a
        ' CashCountList. The reader is disposed once the list is built, and Nothing is returned if
        ' a failure is swallowed.
        Dim result As CashCountList = Nothing

        Try
            Using dr As IDataReader = _
                Data.TransactionCashCountData.qryRENVATECTransactionCashCount_GetStartingFloats_Reader(entityId, storeDate, useBusinessDayLogic, Nothing)

                result = New CashCountList(dr)

            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Runs the mark-as-used query with no transaction. MarkCountAsNotUsed is its counterpart, and
    ''' CheckCashCountInUse reads the flag back. Returns the query's result, or -1 on a swallowed
    ''' failure.
    ''' </summary>
    Public Shared Function MarkCashCountAsUsed(ByVal transactionCashCountID As Long) As Integer

        Dim result As Integer = -1

        Try

            result = Brinofen.Data.TransactionCashCountData.qryRENVATECTransactionCashCount_MarkCountAsUsed(transactionCashCountID, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Reverses MarkCashCountAsUsed through its own query, also with no transaction; -1 means a
    ''' failure was swallowed.
    ''' </summary>
    Public Shared Function MarkCountAsNotUsed(ByVal transactionCashCountID As Long) As Integer

        Dim result As Integer = -1

        Try

            result = Brinofen.Data.TransactionCashCountData.qryRENVATECTransactionCashCount_MarkCountAsNotUsed(transactionCashCountID, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result

    End Function

#End Region

    Public Shared Function Insert(ByVal cashCount As CashCount) As Integer
        ' Passes Nothing as the transaction, so the insert is not tied to any caller's unit of
        ' work.
        Return Insert(cashCount, Nothing)
    End Function

    ''' <summary>
    ''' Writes only the header row; SaveCount writes the detail lines afterwards. SaveCount reads
    ''' countHeader.TransactionCashCountID straight after this call and needs it to be positive to
    ''' commit. Returns -1 if a failure is swallowed.
    ''' </summary>
    Public Shared Function Insert(ByVal cashCount As CashCount, ByVal transaction As SqlTransaction) As Integer

        Dim result As Integer = -1

        Try

            With cashCount

                result = Brinofen.Data.TransactionCashCountData.qryRENVATECTransactionCashCount_Insert(.EntityID, .Total, .AmountToCompare, .Variance, .Registers, .Custom1, .Custom2, .Custom3, .Custom4, .Custom5, .Custom6, .Custom7, .TimeStamp, .ClerkName, .Used, .UserID, .ManagerID, .ManagerAuthorisationOverride, .VarianceReason, .Custom8, .ExcludeTotalCustom1, .CompareAmountDetail1, .CompareAmountDetail2, .CompareAmountDetail3, .BusinessDay, .TransactionCashCountID, transaction)

            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Field-by-field update called by UpdateCount. Unlike UpdateForOfflineCashup, it writes no
    ''' clerk name, used flag, user or manager fields.
    ''' </summary>
    Private Shared Function Update(ByVal entityID As Long, ByVal total As Double, ByVal amountToCompare As Double, ByVal variance As Double, ByVal registers As Double, ByVal custom1 As Double, ByVal custom2 As Double, ByVal custom3 As Decimal, ByVal custom4 As Decimal, ByVal custom5 As Decimal, ByVal custom6 As Decimal, ByVal custom7 As Decimal, ByVal custom8 As Decimal, ByVal excludeTotalCustom1 As Decimal, ByVal compareAmountDetail1 As Decimal, ByVal compareAmountDetail2 As Decimal, ByVal compareAmountDetail3 As Decimal, ByVal timeStamp As DateTime, ByVal transactionCashCountID As Long, ByVal transaction As SqlTransaction) As Integer

        Dim result As Integer = -1

        Try

            result = Brinofen.Data.TransactionCashCountData.qryRENVATECTransactionCashCount_Update(entityID, total, amountToCompare, variance, registers, custom1, custom2, custom3, custom4, custom5, custom6, custom7, custom8, excludeTotalCustom1, compareAmountDetail1, compareAmountDetail2, compareAmountDetail3, timeStamp, transactionCashCountID, transaction, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Saves a new count and updates the linked banking float count in one shared transaction, so
    ''' neither write is kept without the other. SaveCount receives a non-null transaction and
    ''' leaves the commit to this method. For example, if SaveCount swallows a failure it returns
    ''' -1; the float update still runs, but id is not above zero, so both writes are rolled back
    ''' and -1 is returned.
    ''' </summary>
    Public Shared Function SaveCountAndFloat(ByVal count As CashCount, ByVal floatCountId As Long) As Long
        Dim id As Long = -1

        ' use one transaction for both
        Dim trans As SqlTransaction = _
            Data.DataUtility.BeginTransaction("", IsolationLevel.ReadCommitted)

        Try

            id = SaveCount(count, count.Details, trans)

            BankingFloatCountService.UpdateFromCashCount(id, count, floatCountId, trans)

            If id > 0 Then
                Data.DataUtility.CommitTransaction(trans)
            Else
                Data.DataUtility.RollbackTransaction(trans)
            End If

        Catch ex As Exception
            ' Any exception, including one from the float update, rolls back both writes before
            ' the policy decides whether to rethrow.
            Data.DataUtility.RollbackTransaction(trans)
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return id
    End Function

    ''' <summary>
    ''' Inserts the header, then one detail row per line keyed on the header's
    ''' TransactionCashCountID, so the two steps cannot be swapped. When transaction is Nothing,
    ''' this method opens and owns its own transaction and commits only if the header ID is
    ''' positive, otherwise rolling back. With a caller's transaction it never commits or rolls
    ''' back. Returns the header ID, or -1 on a swallowed failure.
    ''' </summary>
    Public Shared Function SaveCount(ByVal countHeader As CashCount, ByVal countDetails As CashCountDetailList, ByVal transaction As SqlTransaction) As Long
        Dim commit As Boolean = False

        If transaction Is Nothing Then
            transaction = Data.DataUtility.BeginTransaction("", IsolationLevel.ReadCommitted)
            commit = True
        End If

        Try

            Insert(countHeader, transaction)

            ' An empty detail list still leaves the header row saved on its own.
            For Each oCashCountDetail As CashCountDetail In countDetails

                TransactionCashCountDetailService.Insert(countHeader.TransactionCashCountID, oCashCountDetail.DenominationCode, oCashCountDetail.Loose, oCashCountDetail.Rolls, oCashCountDetail.Total, transaction)

            Next

            If commit Then

                If countHeader.TransactionCashCountID > 0 Then
                    Data.DataUtility.CommitTransaction(transaction)
                Else
                    Data.DataUtility.RollbackTransaction(transaction)
                End If

            End If

        Catch ex As Exception

            ' Only a transaction this method opened is rolled back here. A caller's transaction is
            ' left for the caller, who receives -1 if the policy swallows the exception.
            If commit Then
                Data.DataUtility.RollbackTransaction(transaction)
            End If

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

            Return -1

        End Try

        Return countHeader.TransactionCashCountID

    End Function
    ''' <summary>
    ''' Chooses insert or update from the ID, where zero means never saved. For example, ID 0 goes
    ''' through SaveCount, while ID 42, or any negative ID, goes through UpdateCount. The return
    ''' values of both calls are ignored and the count's own ID is returned.
    ''' </summary>
    Public Shared Function Save(ByVal count As CashCount) As Long
        If count.TransactionCashCountID = 0 Then
            SaveCount(count, count.Details)
        Else
            UpdateCount(count, count.Details)
        End If
        Return count.TransactionCashCountID

    End Function
    Public Shared Function SaveCount(ByVal countHeader As CashCount, ByVal countDetails As CashCountDetailList) As Long
        Return SaveCount(countHeader, countDetails, Nothing)
    End Function

    ''' <summary>
    ''' Always opens its own transaction, updates the header, then updates each detail line by
    ''' passing the header ID and denomination code, and commits once at the end. Returns the header
    ''' ID, or -1 if a swallowed failure happens before the ID is read.
    ''' </summary>
    Public Shared Function UpdateCount(ByVal countHeader As CashCount, ByVal countDetails As CashCountDetailList) As Long
        Dim trans As SqlTransaction = Data.DataUtility.BeginTransaction("", IsolationLevel.ReadCommitted)
        Dim tmpID As Long = -1

        Try

            With countHeader
                Update(.EntityID, .Total, .AmountToCompare, .Variance, .Registers, .Custom1, .Custom2, .Custom3, .Custom4, .Custom5, .Custom6, .Custom7, .Custom8, .ExcludeTotalCustom1, .CompareAmountDetail1, .CompareAmountDetail2, .CompareAmountDetail3, .TimeStamp, .TransactionCashCountID, trans)
                tmpID = .TransactionCashCountID
            End With

            For Each oCashCountDetail As CashCountDetail In countDetails

                TransactionCashCountDetailService.Update(tmpID, oCashCountDetail.DenominationCode, oCashCountDetail.Loose, oCashCountDetail.Rolls, oCashCountDetail.Total, trans)

            Next

            Data.DataUtility.CommitTransaction(trans)

        Catch ex As Exception
            Data.DataUtility.RollbackTransaction(trans)
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return tmpID

    End Function

    ''' <summary>
    ''' Deletes by ID with no transaction and returns the query's result, or -1 when a failure is
    ''' swallowed.
    ''' </summary>
    Public Shared Function Delete(ByVal transactionCashCountID As Long) As Integer

        Dim result As Integer = -1

        Try

            result = Brinofen.Data.TransactionCashCountData.qryRENVATECTransactionCashCount_Delete(transactionCashCountID, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Returns the first header row for the ID as a DataRow, or Nothing; no detail lines are
    ''' loaded.
    ''' </summary>
    Public Shared Function SelectByID(ByVal transactionCashCountID As Long) As DataRow

        Dim ds As DataSet = Nothing

        Try

            ds = Brinofen.Data.TransactionCashCountData.qryRENVATECTransactionCashCount_Select(transactionCashCountID, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If DataSetHasRows(ds) Then

            Return ds.Tables(0).Rows(0)

        Else

            Return Nothing

        End If

    End Function

    ''' <summary>
    ''' Returns the scalar from the existence check for this entity, date and clerk. result stays at
    ''' its default of 0 if a failure is swallowed.
    ''' </summary>
    Public Shared Function GetExistingCashCount(ByVal entityId As Long, ByVal storeDate As Date, ByVal clerkName As String) As Long

        Dim result As Long

        Try

            result = Brinofen.Data.TransactionCashCountData.qryRENVATECTransactionCashCount_CheckCashCountExists_Scalar(entityId, storeDate, clerkName, Nothing)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Reads back the flag that MarkCashCountAsUsed and MarkCountAsNotUsed change; the result is
    ''' False when a failure is swallowed.
    ''' </summary>
    Public Shared Function CheckCashCountInUse(ByVal transactionCashCountId As Long) As Boolean

        Dim inUse As Boolean

        Try

            inUse = Brinofen.Data.TransactionCashCountData.qryRENVATECTransactionCashCount_IsUsed_Scalar(transactionCashCountId, Nothing)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return inUse

    End Function


End Class
