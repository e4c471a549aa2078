' Wraps the petty cash queries in TransactionPettyCashData, adding exception policy handling,
' audit records and follow-on cash adjustments. The update and insert methods, after a positive
' row count, may pass deposit-type records to BankingTransactionService when the entity's
' split-cash flag is on, and then record an audit item built by GetAuditItem; the delete method
' audits after a positive count. The two "AndAdjustCashOverUnder" methods open their own
' RepeatableRead transaction, read the existing record, call the plain update or delete inside it,
' adjust cash over/under from the old and new values, then commit or roll back. Listing picks a
' calendar-day or business-day query from the entity's day basis preference and may flip the signs
' of deposits. Every catch hands the exception to "Service Policy" and rethrows only when the
' policy says so; otherwise the method returns whatever its result held.
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.CashManagement
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.Common

Public Class PettyCashService

#Region "Enumerations"

    ''' <summary>
    ''' Internal action kinds used only to choose an audit event; GetAuditItem has one Case for each
    ''' member, so a new member needs a matching Case there.
    ''' </summary>
    Private Enum PettyCashActionForAudit
        Created = 0
        Updated = 1
        Deleted = 2
    End Enum

#End Region

#Region "Check for invalid"
    ''' <summary>
    ''' True when the scalar query returns a count above zero for the entity within the given
    ''' business-day window. There is no Try here, so query failures reach the caller without the
    ''' Service Policy.
    ''' </summary>
    Public Shared Function CheckForInvalid(ByVal entityID As Long, ByVal businessDayStart As DateTime, ByVal businessDayEnd As DateTime) As Boolean
        Return (Data.TransactionPettyCashData.qryMMSTransactionPettyCash_CheckForInvalid_Scalar( _
         entityID, _
         businessDayStart, _
         businessDayEnd) > 0)
    End Function
#End Region

#Region "Insert Report Group"

    Public Shared Function InsertReportGroup(ByVal entityID As Long, _
                                    ByVal entityTypeID As Long, _
                                    ByVal ownerEntityID As Long, _
                                    ByVal fiscalYear As String, _
                                    ByVal startDate As DateTime, _
                                    ByVal endDate As DateTime, _
                                    ByVal periodNo As Integer, _
                                    ByVal transactionCashDepositID As Long, _
                                    ByVal supplier As String, _
                                    ByVal comments As String, _
                                    ByVal clerkIDName As String, _
                                    ByVal clerkId As Integer, _
                                    ByVal reportGroup As String, _
                                    ByVal openDate As DateTime, _
                                    ByVal closeDate As DateTime, _
                                    ByVal pettyCashTypeID As PettyCashType, _
                                    ByVal shiftNumber As Long, _
                                    ByVal businessDay As DateTime, _
                                    Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        ' -1 is returned unchanged when the query throws and the policy does not ask for a
        ' rethrow.
        Dim result As Integer = -1

        Try

            ' The PettyCashType enum is converted to Int32 for the query; every other argument,
            ' including the optional transaction, is passed through as given.
            result = Data.TransactionPettyCashData.qryMMSTransactionPettyCash_InsertReportGroup(entityID, _
                                            entityTypeID, _
                                            ownerEntityID, _
                                            fiscalYear, _
                                            startDate, _
                                            endDate, _
                                            periodNo, _
                                            transactionCashDepositID, _
                                            supplier, _
                                            comments, _
                                            clerkIDName, _
                                            clerkId, _
                                            reportGroup, _
                                            openDate, _
                                            closeDate, _
                                            Convert.ToInt32(pettyCashTypeID), _
                                            shiftNumber, _
                                            businessDay, _
                                            transaction)

        Catch ex As Exception
            ' HandleException returns True when the policy wants the exception rethrown; a bare
            ' Throw keeps the original stack trace.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

#End Region

#Region "Get Petty Cash"

    Public Shared Function GetTransactionPettyCashByID(transactionpettyCashId As Long, Optional transaction As SqlClient.SqlTransaction = Nothing) As BusinessObjects.CashManagement.TransactionPettyCash
        ' Stays Nothing when no row matches or when an exception is swallowed by the policy, so
        ' callers get Nothing in both cases.
        Dim mxTransactionPettyCash As TransactionPettyCash = Nothing

        Try
            ' The optional transaction lets this read run inside a caller's transaction, which is
            ' how Delete and the AdjustCashOverUnder methods use it.
            Using reader As IDataReader = Data.TransactionPettyCashData.qryMMSPettyCash_SelectById_Reader(transactionpettyCashId, transaction)
                ' Only the first row is turned into an object; any further rows are ignored.
                If reader.Read Then
                    mxTransactionPettyCash = New TransactionPettyCash(reader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return mxTransactionPettyCash
    End Function

#End Region

#Region "Update Petty Cash"
    Public Shared Function UpdateWithClerkIDName(transactionPettyCash As Brinofen.BusinessObjects.CashManagement.TransactionPettyCash, Optional sqlTransaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        ' Read before the Try, so a failure reading this configuration value escapes without going
        ' through the Service Policy.
        Dim makeDepositCashAvailableToSafe As Boolean = ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.EnableSplitCashPettyCashCashToSafeAvailable, transactionPettyCash.EntityId)

        Try
            With transactionPettyCash
                ' The clerk fields, shift number, business day and deposit link are all written,
                ' in contrast to UpdateWithRegisterID.
                result = TransactionPettyCashData.qryMMSPettyCash_UpdateWithClerkIDName(.TransactionpettyCashId, .GLAccountNumber, .Transactiondate, .InvoiceNumber,
                                                                            .TotalAmount, .Taxable, .GST, .Comments, .ClerkIDName, .ClerkID, .PettyCashTypeID,
                                                                            .ShiftNumber, .BusinessDay, .TransactioncashDepositId, sqlTransaction)
                ' Zero rows, for example an ID that no longer exists, means no banking update and
                ' no audit record.
                If result > 0 Then
                    If .PettyCashTypeID = PettyCashType.Deposit Then
                        If makeDepositCashAvailableToSafe Then
                            ' The caller's transaction is passed on, so the banking change commits
                            ' or rolls back together with the update when one is given.
                            BankingTransactionService.AddAndUpdatePettyCashDeposit(.TransactionpettyCashId, sqlTransaction)
                        End If
                    End If

                    'Add the Audit record
                    AuditService.Audit(New AuditableItem(GetAuditItem(PettyCashActionForAudit.Updated,
                                         "Petty Cash Record Updated",
                                         String.Format("Transaction Date: {0:g}, Invoice Number: {1}, New Amount {2},  ({3})",
                                                       .Transactiondate, .InvoiceNumber, .TotalAmount, .TransactionpettyCashId), .EntityId)))
                End If
            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    Public Shared Function Delete(transactionPettyCashID As Long, Optional sqlTransaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1

        Try
            ' The record is read before it is removed so its GL account chooses the path below and
            ' its date, invoice and amount are still there for the audit message.
            Dim ptc As TransactionPettyCash = GetTransactionPettyCashByID(transactionPettyCashID, sqlTransaction)

            ' When the record's GL account equals the entity's configured reimbursable account,
            ' deletion is delegated to the reimbursable service instead of the plain delete query.
            If ptc.GLAccountNumber = ConfigurationService.GetConfigurationString(ConfigurationEnum.ReimbursablePettyCashGLAccountNumber, ptc.EntityId) Then
                Dim tPCRService As Brinofen.Services.Cash.Interfaces.ITransactionPettyCashReimbursableService
                ' The reimbursable service is resolved from the IoC container on each call; it
                ' receives the same transaction as the rest of the delete.
                tPCRService = Brinofen.Common.IoC.Resolve(Of Brinofen.Services.Cash.Interfaces.ITransactionPettyCashReimbursableService)()

                Dim tPCR As BusinessObjects.Cash.TransactionPettyCashReimbursable = tPCRService.GetTransactionPettyCashReimbursableById(transactionPettyCashID, sqlTransaction)
                tPCRService.DeleteTransactionPettyCashReimbursable(tPCR, sqlTransaction)
                ' Set to 1 so the audit step below runs, since the reimbursable delete returns no
                ' row count.
                result = 1
            Else
                result = TransactionPettyCashData.qryMMSPettyCash_Delete(transactionPettyCashID, sqlTransaction)
            End If


            ' The audit message uses the values captured in ptc before deletion.
            If result > 0 Then
                'Add the Audit record
                AuditService.Audit(New AuditableItem(GetAuditItem(PettyCashActionForAudit.Deleted,
                                                                  "Petty Cash Record Deleted",
                                                                  String.Format("Transaction Date: {0:g}, Invoice Number: {1},  Amount {2},  ({3})",
                                                                                ptc.Transactiondate, ptc.InvoiceNumber, ptc.TotalAmount, ptc.TransactionpettyCashId), ptc.EntityId)))
            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    Public Shared Function UpdateWithClerkIDNameAndAdjustCashOverUnder(pettyCash As Brinofen.BusinessObjects.CashManagement.TransactionPettyCash, userName As String) As Integer
        Dim result As Integer

        ' RepeatableRead keeps the rows read in this transaction from being changed by others
        ' until commit, so the existing values used for the adjustment match what is updated.
        Dim sqlTransaction As SqlClient.SqlTransaction = Data.DataUtility.BeginTransaction("", IsolationLevel.RepeatableRead)
        ' Read before the Try, outside the rollback path, so a failure here leaves the transaction
        ' opened above without commit or rollback.
        Dim makeDepositCashAvailableToSafe As Boolean = ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.EnableSplitCashPettyCashCashToSafeAvailable, pettyCash.EntityId)

        Try
            With pettyCash
                ' Fetched before the update so the old date and total are known; changing a total
                ' from 50 to 80 passes 50 and 80 to AdjustCashOverUnder along with both dates.
                Dim existingPettyCash As TransactionPettyCash = GetTransactionPettyCashByID(.TransactionpettyCashId, sqlTransaction)
                ' Runs inside this method's transaction, so the update is undone if any later step
                ' fails.
                result = UpdateWithClerkIDName(pettyCash, sqlTransaction)
                ' Requires exactly one row, unlike the greater-than-zero checks elsewhere; any
                ' other count skips the adjustment but the transaction is still committed.
                If result = 1 Then
                    ' Both the old and new transaction dates are passed, so an update that moves a
                    ' record to another date can be adjusted on both sides.
                    CashOverUnderService.AdjustCashOverUnder(existingPettyCash.EntityId, existingPettyCash.Transactiondate, .Transactiondate, existingPettyCash.TotalAmount, .TotalAmount, userName, "Auto adjusted due to Petty Cash update", sqlTransaction)
                    If .PettyCashTypeID = PettyCashType.Deposit Then
                        If makeDepositCashAvailableToSafe Then
                            BankingTransactionService.AddAndUpdatePettyCashDeposit(.TransactionpettyCashId, sqlTransaction)
                        End If
                    End If

                    'Fix CR 20110713: Missing audit record when updating petty cash from cash management
                    'Add the Audit record
                    AuditService.Audit(New AuditableItem(GetAuditItem(PettyCashActionForAudit.Updated,
                                         "Petty Cash Record Updated",
                                         String.Format("Transaction Date: {0:g}, Invoice Number: {1}, New Amount {2},  ({3})",
                                                       .Transactiondate, .InvoiceNumber, .TotalAmount, .TransactionpettyCashId), .EntityId)))
                End If
            End With

            ' Commit happens only after the update, adjustment and banking calls have all
            ' succeeded within the shared transaction.
            Data.DataUtility.CommitTransaction(sqlTransaction)
        Catch ex As Exception
            ' Rollback comes before the policy, so nothing from this transaction is committed
            ' whether or not the exception is rethrown, and no updated row is reported.
            Data.DataUtility.RollbackTransaction(sqlTransaction)
            result = 0
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    Public Shared Sub DeleteAndAdjustCashOverUnder(transactionPettyCashID As Long, userName As String)
        ' This method owns the transaction; callers get no result, so a failure shows only if the
        ' policy rethrows.
        Dim sqlTransaction As SqlClient.SqlTransaction = Data.DataUtility.BeginTransaction("", IsolationLevel.RepeatableRead)
        Try
            ' Must be read before Delete, which removes the row that holds the date and amount
            ' needed for the adjustment.
            Dim existingPettyCash As TransactionPettyCash = GetTransactionPettyCashByID(transactionPettyCashID, sqlTransaction)
            ' Delete receives this transaction, so the deletion and the cash over/under adjustment
            ' commit or roll back together.
            If Delete(transactionPettyCashID, sqlTransaction) > 0 Then
                ' Only the old date and total are needed for a deletion; the adjustment receives
                ' them together with the user name and reason text.
                CashOverUnderService.AdjustCashOverUnderForDeletion(existingPettyCash.EntityId, existingPettyCash.Transactiondate, existingPettyCash.TotalAmount, userName, "Auto adjusted due to Petty Cash deletion", sqlTransaction)

                'Add the Audit record
                AuditService.Audit(New AuditableItem(GetAuditItem(PettyCashActionForAudit.Deleted,
                                                                  "Petty Cash Record Deleted",
                                                                  String.Format("Transaction Date: {0:g}, Invoice Number: {1},  Amount {2},  ({3})",
                                                                                existingPettyCash.Transactiondate, existingPettyCash.InvoiceNumber, existingPettyCash.TotalAmount, existingPettyCash.TransactionpettyCashId),
                                                                                existingPettyCash.EntityId)))
            End If

            Data.DataUtility.CommitTransaction(sqlTransaction)
        Catch ex As Exception
            ' Rollback runs before the policy, so nothing from this transaction persists even when
            ' the exception is swallowed.
            Data.DataUtility.RollbackTransaction(sqlTransaction)
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Updates a petty cash record, selecting the appropriate ClerkIDName based
    ''' on the clerkID
    ''' </summary>
    ''' <param name="transactionPettyCash"></param>
    ''' <returns>An integer saying how many records were affected. Should be 1.</returns>
    Public Shared Function UpdateWithRegisterID(transactionPettyCash As Brinofen.BusinessObjects.CashManagement.TransactionPettyCash, Optional sqlTransaction As SqlClient.SqlTransaction = Nothing) As Integer
        ' Unlike UpdateWithClerkIDName, this sends RegisterId in place of the clerk, shift,
        ' business day and deposit fields, and does no banking update; only the audit follows a
        ' positive count.
        Dim result As Integer = -1

        Try
            With transactionPettyCash

                result = TransactionPettyCashData.qryMMSPettyCash_UpdateWithRegisterID(.TransactionpettyCashId, .GLAccountNumber, .Transactiondate, .InvoiceNumber,
                                                                            .TotalAmount, .Taxable, .GST, .Comments, .RegisterId, .PettyCashTypeID, sqlTransaction)

                ' A count of zero or the -1 default skips the audit record.
                If result > 0 Then
                    'Add the Audit record
                    AuditService.Audit(New AuditableItem(GetAuditItem(PettyCashActionForAudit.Updated,
                                         "Petty Cash Record Updated",
                                         String.Format("Transaction Date: {0:g}, Invoice Number: {1}, New Amount {2},  ({3})",
                                                       .Transactiondate, .InvoiceNumber, .TotalAmount, .TransactionpettyCashId), .EntityId)))
                End If


            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function
#End Region

#Region "Petty Cash Type Maintenance"

    Public Shared Function PettyCashType_ListAll() As DataSet
        Dim resultDS As DataSet = Nothing
        Try
            ' The rows are placed in a table named "table0", which callers must use to read them.
            resultDS = Data.TransactionPettyCashData.qryMMSPettyCashType_ListAll("table0", Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' Nothing is returned both when the policy swallows an exception and when DataSetValid
        ' rejects the result.
        If ServicesUtility.DataSetValid(resultDS) Then
            Return resultDS
        Else
            Return Nothing
        End If

    End Function

#End Region

#Region "Insert"
    ''' <summary>
    '''  Insert The Petty cash Basic Fields 
    ''' </summary>
    ''' <param name="transactionpettycash"></param>
    ''' <param name="transaction">used for calling all service calls in CashTransaction Service under a single transaction</param>
    ''' <returns>Returns a boolean value  saying the status of the insert, True if the insert success else a False</returns>
    Public Shared Function InsertBasic(ByVal transactionpettycash As TransactionPettyCash, transaction As SqlClient.SqlTransaction) As Boolean
        ' Inserts with the caller's transaction and does no banking update or audit, leaving those
        ' steps to the caller.
        Dim result As Integer = -1
        Try
            With transactionpettycash
                result = TransactionPettyCashData.qryMMSPettyCash_Insert(.EntityId, .EntityTypeId, .OwnerEntityId, .FiscalYear, .StartDate,
                                                                    .EndDate, .PeriodNo,
                                                                    .TransactioncashDepositId, .Supplier, .GST, .TotalAmount,
                                                                    .Comments, .GLAccountNumber, .Transactiondate, .InvoiceNumber, .LinkType,
                                                                    .LinkId, .Taxable, .RegisterId, .ClerkIDName, .ClerkID, .PettyCashTypeID, .PettyCashSubTypeID,
                                                                    .ShiftNumber, .BusinessDay, .TransactionpettyCashId, transaction)
            End With
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' A swallowed exception leaves -1 and a zero-row insert gives 0, both reported as False;
        ' any positive count gives True.
        If result <= 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Shared Function Insert(transactionPettyCash As Brinofen.BusinessObjects.CashManagement.TransactionPettyCash) As Integer
        Dim result As Integer = -1
        ' Read before the Try, so a configuration failure is not passed through the Service
        ' Policy.
        Dim makeDepositCashAvailableToSafe As Boolean = ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.EnableSplitCashPettyCashCashToSafeAvailable, transactionPettyCash.EntityId)

        Try
            With transactionPettyCash

                ' No transaction is passed here, unlike InsertBasic.
                result = TransactionPettyCashData.qryMMSPettyCash_Insert(.EntityId, .EntityTypeId, .OwnerEntityId, .FiscalYear, .StartDate,
                                                                    .EndDate, .PeriodNo, .TransactioncashDepositId, .Supplier, .GST, .TotalAmount,
                                                                    .Comments, .GLAccountNumber, .Transactiondate, .InvoiceNumber, .LinkType,
                                                                    .LinkId, .Taxable, .RegisterId, .ClerkIDName, .ClerkID, .PettyCashTypeID, .PettyCashSubTypeID,
                                                                    .ShiftNumber, .BusinessDay, .TransactionpettyCashId)

                If result > 0 Then
                    If .PettyCashTypeID = PettyCashType.Deposit Then
                        If makeDepositCashAvailableToSafe Then
                            ' Nothing is passed as the transaction, so this banking update is not
                            ' tied to the insert above and does not roll it back if it fails.
                            BankingTransactionService.AddAndUpdatePettyCashDeposit(.TransactionpettyCashId, Nothing)
                        End If
                    End If

                    'Add the Audit record
                    AuditService.Audit(New AuditableItem(GetAuditItem(PettyCashActionForAudit.Created,
                                                         "Petty Cash Record Inserted",
                                                         String.Format("Transaction Date: {0:g}, Invoice Number: {1}, New Amount {2},  ({3})",
                                                                       .Transactiondate, .InvoiceNumber, .TotalAmount, .TransactionpettyCashId), .EntityId)))
                End If
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

#End Region

#Region "List"

    Public Shared Function ListByTransactionDate(ByVal entityID As Long, ByVal tradingDate As DateTime) As TransactionPettyCashList
        ' A single trading day is the range whose start and end are the same date.
        Return ListByTransactionDateRange(entityID, tradingDate, tradingDate)
    End Function

    ''' <summary>
    ''' Returns the list from GetPettyCashTransactions, with deposits' GST and total negated in
    ''' place when FlipCreditsForDepositedChecks is on; a deposit of 100 with GST 10 comes back as
    ''' -100 and -10.
    ''' </summary>
    Public Shared Function ListByTransactionDateRange(ByVal entityID As Long, ByVal startTradingDate As DateTime, ByVal endTradingDate As DateTime) As TransactionPettyCashList
        Dim pettyCashTransactions As Brinofen.BusinessObjects.CashManagement.TransactionPettyCashList = GetPettyCashTransactions(entityID, startTradingDate, endTradingDate)

        ' The configuration is read only when the list exists and has rows, because the conditions
        ' short-circuit.
        If Not pettyCashTransactions Is Nothing AndAlso pettyCashTransactions.Count > 0 AndAlso ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.FlipCreditsForDepositedChecks, entityID) Then

            ' The query is deferred, so it is evaluated again by Count and by the loop; both see
            ' the same list.
            Dim pettyCashDeposits = From x In pettyCashTransactions
                                    Where x.PettyCashTypeID = PettyCashType.Deposit

            If pettyCashDeposits IsNot Nothing And pettyCashDeposits.Count > 0 Then
                For Each pettyCash As Brinofen.BusinessObjects.CashManagement.TransactionPettyCash In pettyCashDeposits
                    pettyCash.GST = -1 * pettyCash.GST
                    ' The objects themselves are changed, so the flipped values are what the
                    ' returned list holds.
                    pettyCash.TotalAmount = -1 * pettyCash.TotalAmount
                Next
            End If

        End If

        Return pettyCashTransactions

    End Function

    Public Shared Function GetPettyCashTransactions(ByVal entityID As Long, ByVal startTradingDate As DateTime, ByVal endTradingDate As DateTime) As Brinofen.BusinessObjects. _
                                                    CashManagement.TransactionPettyCashList
        ' Stays Nothing when the query throws and the policy does not ask for a rethrow.
        Dim pettyCashTransactionList As TransactionPettyCashList = Nothing


        ' On a calendar-day basis, trading dates must be converted to a calendar range before
        ' querying; any other preference queries by business day directly.
        If ConfigurationService.GetConfigurationInteger(ConfigurationEnum.DayBasisPreference, entityID) = DayBasisPreference.CalendarDays Then
            Dim calendarStartDate As DateTime, calendarEndDate As DateTime

            ' The code relies on this call to set calendarStartDate and calendarEndDate, which are
            ' otherwise left at their default values.
            MXDayService.GetForCalendarDayRange(entityID, startTradingDate, endTradingDate, calendarStartDate, calendarEndDate)

            'This needs to select off the calendar day range.
            Try


                ' The calendar range is matched against transaction dates rather than stored
                ' business days.
                Using reader As IDataReader = TransactionPettyCashData.qryMMSPettyCash_SelectByTransactionDateForGrid_Reader(entityID, calendarStartDate, calendarEndDate)
                    pettyCashTransactionList = New TransactionPettyCashList(reader)
                End Using
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Dim pettyCashTransaction As BusinessObjects.CashManagement.TransactionPettyCash

            'Set up the business day on the petty cash data
            'This is used in the customer aggregate queries.
            For Each pettyCashTransaction In pettyCashTransactionList
                ' Each row's BusinessDay is replaced with the calendar day derived from its own
                ' transaction date, so the list carries calendar-day values whatever was stored.
                pettyCashTransaction.BusinessDay = MXDayService.GetCalendarDayForTradingTime(entityID, pettyCashTransaction.Transactiondate)
            Next

        Else


            Try
                ' Here the trading dates are used as the business-day bounds and each row keeps
                ' its stored BusinessDay.
                Using reader As IDataReader = TransactionPettyCashData.qryMMSPettyCash_SelectByBusinessDayForGrid_Reader(entityID, startTradingDate, endTradingDate)
                    pettyCashTransactionList = New TransactionPettyCashList(reader)
                End Using
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
        End If

        Return pettyCashTransactionList
    End Function
#End Region

    Public Shared Function UpdateTransactionCashDepositID(entityID As Long, clerkIDName As String, openDate As DateTime, closeDate As DateTime, businessDay As DateTime, clerkID As Integer, shiftNumber As Long, transactionCashDepositID As Long, byShift As Boolean, Optional transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1

        Try
            ' All arguments, including byShift and the optional transaction, are passed unchanged
            ' to the query; its row count is returned, or -1 when an exception is swallowed.
            result = TransactionPettyCashData.qryMMSTransactionPettyCash_UpdateTransactionCashDepositID(entityID, clerkIDName, openDate, closeDate, businessDay, clerkID, shiftNumber, transactionCashDepositID, byShift, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Builds a standard CashManagement audit item for the entity, with the event chosen from the
    ''' action kind.
    ''' </summary>
    Private Shared Function GetAuditItem(eventType As PettyCashActionForAudit, title As String, message As String, eventEntityID As Long) As AuditItem
        Dim auditEvent As AuditItem.AuditEvent

        Select Case eventType
            Case PettyCashActionForAudit.Created
                auditEvent = AuditItem.AuditEvent.PettyCashInserted
            Case PettyCashActionForAudit.Updated
                auditEvent = AuditItem.AuditEvent.PettyCashUpdated
            Case PettyCashActionForAudit.Deleted
                auditEvent = AuditItem.AuditEvent.PettyCashDeleted
        End Select

        ' Title and message are passed as given; the callers' messages include date, invoice
        ' number, amount and record ID.
        Return AuditService.GetStandardAuditItem(AuditItem.AuditCategory.CashManagement, _
                                                 auditEvent, _
                                                 title, _
                                                 message, _
                                                 eventEntityID)
    End Function

End Class
