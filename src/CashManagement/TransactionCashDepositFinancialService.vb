Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.CashManagement
Imports Brinofen.Common
Imports Brinofen.Data.Cash.Interfaces
Imports Brinofen.Data.CashManagement
Imports MMS.Utilities

Namespace CashManagement
    ''' <summary>
    ''' Business layer access for Deposit entities under Cash Management
    ''' </summary>
    ''' <remarks></remarks>
    Public Class TransactionCashDepositFinancialService
        Private Shared _cashDepositFinancialGroupRepository As ICashDepositFinancialGroupRepository

        ''' <summary>
        ''' Resolved through IoC on first use and then cached in a shared field, so every later call
        ''' in the process reuses that one repository instance.
        ''' </summary>
        Private Shared ReadOnly Property CashDepositFinancialGroupRepository() As ICashDepositFinancialGroupRepository
            Get
                If _cashDepositFinancialGroupRepository Is Nothing Then
                    _cashDepositFinancialGroupRepository = IoC.Resolve(Of ICashDepositFinancialGroupRepository)()
                End If
                Return _cashDepositFinancialGroupRepository
            End Get
        End Property

        ''' <summary>
        ''' Create a cashier-shift deposit and calculate variance against linked cash count where the deposit is externally created (BVS)
        ''' </summary>
        ''' <param name="mxShiftId"></param>
        ''' <param name="entityId"></param>
        ''' <param name="shiftNumber"></param>
        ''' <param name="cashDeposit"></param>
        ''' <param name="byShift"></param>
        ''' <param name="recalculateExistingShift"></param>
        ''' <param name="returnedTransactionCashDepositId">Not used. Keeping for nothing but backwards-compatibility</param>
        ''' <returns>Created shift's cash deposit</returns>
        Public Shared Function CreateCashierShiftDepositWithCashCountRadiant(ByVal mxShiftId As Long, ByVal entityId As Long, ByVal entityTypeId As Long, ByVal ownerEntityId As Long, ByVal transactionDate As Date, ByVal businessDay As Date, ByVal periodStartDate As Date, ByVal periodEndDate As Date, ByVal periodNo As Integer, ByVal fiscalYear As String, ByVal clerkName As String, ByVal clerkId As Integer, ByVal shiftNumber As Long, ByVal cashDeposit As Decimal, ByVal byShift As Boolean, Optional ByVal recalculateExistingShift As Boolean = False, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByRef returnedTransactionCashDepositId As Long = 0) As TransactionCashDeposit

            ' This goes through CreateCashierShiftDepositRadiant. If the deposit already exists
            ' and no recalculation is asked for, that call returns the existing id. The steps
            ' below then still load the deposit and recalculate its variance.
            Dim newShiftId = CreateCashierShiftDepositRadiant(mxShiftId, entityId, entityTypeId, ownerEntityId, businessDay, periodStartDate, periodEndDate, periodNo, fiscalYear, clerkName, clerkId, shiftNumber, byShift, recalculateExistingShift, transaction, True, True, returnedTransactionCashDepositId)
            If newShiftId < 0 Then
                Return Nothing
            End If

            'Get new cash deposit object
            Dim cashDeposit1 = TransactionCashDepositService.GetDepositById(newShiftId, transaction)

            'Create a new cash count.
            Dim cashCountId2 As Long = 0
            ' A cash count is created only when the deposit has no linked count. Otherwise the
            ' linked count is reused, and the cashDeposit argument is ignored. Repeat calls for
            ' the same shift therefore never add a second count.
            If cashDeposit1.RegisterCountRefID <= 0 Then
                Dim newCashCount As New CashCount
                newCashCount.ClerkName = clerkName
                newCashCount.DisplayName = clerkName
                newCashCount.EntityID = entityId
                newCashCount.TimeStamp = transactionDate
                newCashCount.Total = Convert.ToDouble(cashDeposit)
                newCashCount.Custom1 = Convert.ToDouble(cashDeposit)
                newCashCount.BusinessDay = businessDay

                cashCountId2 = TransactionCashCountService.SaveCount(newCashCount, newCashCount.Details, transaction)
                If cashCountId2 <= 0 Then
                    ' If the count cannot be saved, the deposit is still returned. It was already
                    ' written and is not undone here, but no variance is calculated for it.
                    Return cashDeposit1
                End If
            Else
                cashCountId2 = cashDeposit1.RegisterCountRefID
            End If

            CalculateVarianceRadiant(newShiftId, cashCountId2, FinancialType.Type.CashDeposit, transaction)
            Return cashDeposit1
        End Function

        ''' <summary>
        ''' Create a cashier-shift deposit and calculate variance against linked cash count where the deposit is externally created (BVS)
        ''' </summary>
        ''' <param name="mxShiftId"></param>
        ''' <param name="entityId"></param>
        ''' <param name="shiftNumber"></param>
        ''' <param name="cashDeposit"></param>
        ''' <param name="byShift"></param>
        ''' <param name="recalculateExistingShift"></param>
        ''' <param name="returnedTransactionCashDepositId">Not used. Keeping for nothing but backwards-compatibility</param>
        ''' <returns>True if the deposit and its variance were processed</returns>
        Public Shared Function CreateCashierShiftDepositWithCashCountRadiant2(ByVal mxShiftId As Long, ByVal entityId As Long, ByVal entityTypeId As Long, ByVal ownerEntityId As Long, ByVal transactionDate As Date, ByVal businessDay As Date, ByVal periodStartDate As Date, ByVal periodEndDate As Date, ByVal periodNo As Integer, ByVal fiscalYear As String, ByVal clerkName As String, ByVal clerkId As Integer, ByVal shiftNumber As Long, ByVal cashDeposit As Decimal, ByVal byShift As Boolean, Optional ByVal recalculateExistingShift As Boolean = False, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByRef returnedTransactionCashDepositId As Long = 0) As Boolean

            ' This uses the generic CreateCashierShiftDeposit, not the Radiant one. The deposit
            ' row is filled by UpdateByCashierFinancial, and no service-charge setting is read.
            ' Only the variance step below is Radiant-specific.
            Dim newShiftId = CreateCashierShiftDeposit(mxShiftId, entityId, entityTypeId, ownerEntityId, businessDay, periodStartDate, periodEndDate, periodNo, fiscalYear, clerkName, clerkId, shiftNumber, byShift, recalculateExistingShift, transaction, True, True, returnedTransactionCashDepositId)
            If newShiftId < 0 Then
                Return False
            End If

            'Get new cash deposit object
            Dim cashDeposit1 = TransactionCashDepositService.GetDepositById(newShiftId, transaction)

            'Create a new cash count.
            Dim cashCountId2 As Long = 0
            ' As in the Radiant wrapper, an existing linked count is reused and cashDeposit is
            ' then ignored. Only a deposit without a count gets a new one.
            If cashDeposit1.RegisterCountRefID <= 0 Then
                Dim newCashCount As New CashCount
                newCashCount.ClerkName = clerkName
                newCashCount.DisplayName = clerkName
                newCashCount.EntityID = entityId
                newCashCount.TimeStamp = transactionDate
                newCashCount.Total = Convert.ToDouble(cashDeposit)
                newCashCount.Custom1 = Convert.ToDouble(cashDeposit)
                newCashCount.BusinessDay = businessDay

                cashCountId2 = TransactionCashCountService.SaveCount(newCashCount, newCashCount.Details, transaction)
                If cashCountId2 <= 0 Then
                    ' The deposit created above stays in place. False here means only that no
                    ' count was saved and no variance was run.
                    Return False
                End If
            Else
                cashCountId2 = cashDeposit1.RegisterCountRefID
            End If

            CalculateVarianceRadiant(newShiftId, cashCountId2, FinancialType.Type.CashDeposit, transaction)
            Return True
        End Function


        ''' <summary>
        ''' Create a cashier-shift deposit with no card tips where the deposit is created internally (Radiant only)
        ''' </summary>
        ''' <param name="mxShiftId"></param>
        ''' <param name="entityId"></param>
        ''' <param name="businessDay"></param>
        ''' <param name="shiftNumber"></param>
        ''' <param name="byShift"></param>
        ''' <param name="recalculateExistingShift"></param>
        ''' <param name="processPaidOut"></param>
        ''' <param name="processPaidIn"></param>
        ''' <returns>Created shift id</returns>
        ''' <history>
        ''' Jun-28-13   1.5.10.0    Add clerk id to UpdateByCashierFinancial.
        ''' Sep-12-12   1.5.9.0     Add condition to call UpdateForCashier() if the shift already exists.
        ''' Jun-29-12   1.5.8.0     Fix audit log to show the shift # and entityId
        ''' Jun-25-12   1.5.8.0     Set the clerk id info in the PolledFile record when closing the cashier shift, to avoid orphan transactions.
        '''                         Clean up call to UpdateForCashier and InsertForCashier now that we finally have the ShiftOpen time.
        '''                         Remove commented time > than the shift period end, now compare the found deposit to see if we should
        '''                         go ahead and save these values or not. Now pass businessday to GetByShiftID to find the matching shift. 
        '''                         Added audit.
        ''' Jun-24-12   1.5.8.0     Call GetDepositIdByEntityIdPosShiftId with businessday for better performance.
        '''                         Do not call InsertForCashier since the shift never has the correct shift start time and hence will alway be bad.
        '''                         call UpdateForCashier with actual ShiftOpen/ShiftClose for clean-up purposes
        '''                         Do not update deposit EndDateTime to be < than the period end because we need the actual shift close time.                                                
        ''' Jun-15-12   1.5.8.0     Add Val10 to InsertForCashier for breeze payment group to show correct totals for Total CC Tips for the cashier shift.
        ''' Jun-06-12   1.5.8.0     Use the CashShift.StartDateTime as the source of truth for deposit start time instead of the OldestEventTime; otherwise should match.
        '''                         Update InsertForCashier signature after removing RadiantEvent param, and push it down to the Data layer.
        ''' Feb-23-12   1.5.6.0     Remove entityName param; remove call to UpdateByEmployee sproc
        ''' </history>
        Public Shared Function CreateCashierShiftDepositRadiant(ByVal mxShiftId As Long, ByVal entityId As Long, ByVal entityTypeId As Long, ByVal ownerEntityId As Long, ByVal businessDay As Date, ByVal periodStartDate As Date, ByVal periodEndDate As Date, ByVal periodNo As Integer, ByVal fiscalYear As String, ByVal clerkName As String, ByVal clerkId As Integer, ByVal shiftNumber As Long, ByVal byShift As Boolean, Optional ByVal recalculateExistingShift As Boolean = False, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal processPaidOut As Boolean = True, Optional ByVal processPaidIn As Boolean = True, Optional ByRef returnedTransactionCashDepositId As Long = 0) As Long
            Dim newShift As MxShift = DayShiftMarkerService.GetByShiftID(mxShiftId, transaction)
            ' Only a configured value of exactly 1 turns service charges on. Any other value,
            ' including 0, leaves them off. The setting is read per entity before the shift is
            ' validated.
            Dim considerServiceCharge = (ConfigurationService.GetConfigurationInteger(ConfigurationEnum.RadiantTipCalcServiceCharges, entityId) = 1)

            ' Failures throw MxException rather than returning a negative id. The shift must exist
            ' and belong to the entityId passed in.
            If newShift Is Nothing Then
                Throw New MxException(String.Format("Failed to find a matching cashier shift for MxShiftId [{0}]", mxShiftId))
            ElseIf newShift.EntityID <> entityId Then
                Throw New MxException(String.Format("Incorrect EntityId. Cashier shift for MxShiftId [{0}] has EntityId [{1}], expecting [{2}]", mxShiftId, newShift.EntityID, entityId))
            End If

            'Do not update only the shift close datetime because the MxShiftId might not be updating the same shift as it moves through the various Radiant parser layers.
            Dim newShiftId = TransactionCashDepositService.GetDepositIdByEntityIdPosShiftId(newShift.EntityID, mxShiftId, transaction)

            ' A deposit is looked up by entity and MxShiftId, so each POS shift maps to one
            ' deposit. A non-positive id means none exists yet and one is inserted.
            If newShiftId <= 0 Then
                newShiftId = TransactionCashDepositService.InsertShift(entityId, entityTypeId, ownerEntityId, fiscalYear, periodStartDate, periodEndDate, periodNo, businessDay, _
                                                                           newShift.ClerkID, newShift.ClerkName, _
                                                                           TransactionCashDepositService.CashDepositType.CashierClose, 0, _
                                                                           newShift.ShiftOpen, newShift.ShiftClose, _
                                                                           clerkName, mxShiftId, shiftNumber, transaction, False)
                If newShiftId <= 0 Then
                    Throw New MxException(String.Format("Failed to insert cashier shift close for EntityId [{0}], MxShiftId [{1}]", entityId, mxShiftId))
                End If

                ' The deposit row takes its business day and shift number from the MxShift record.
                ' InsertForCashier below uses the caller's businessDay and shiftNumber instead.
                TransactionCashDepositService.UpdateByCashierFinancialRadiant(newShiftId, entityId, newShift.ShiftOpen, newShift.ShiftClose, newShift.BusinessDay, clerkName, clerkId, newShift.ShiftNumber, considerServiceCharge, transaction) 'Clean up any remaining defaults fields with information we get from the poll file.

                'InsertForCashier need ShiftOpen, so we can't insert financial group values until after we have inserted a newShift and received back a newShiftId
                InsertForCashier(newShiftId, FinancialType.Type.CashDeposit, entityId, newShift.ShiftOpen, newShift.ShiftClose, clerkName, clerkId, businessDay, shiftNumber, byShift, transaction)
            ElseIf recalculateExistingShift Then
                ' With recalculateExistingShift, the existing deposit row and its financial group
                ' rows are refreshed from the MxShift. No new deposit is inserted.
                TransactionCashDepositService.UpdateByCashierFinancialRadiant(newShiftId, entityId, newShift.ShiftOpen, newShift.ShiftClose, newShift.BusinessDay, clerkName, clerkId, newShift.ShiftNumber, considerServiceCharge, transaction)
                UpdateForCashier(newShiftId, FinancialType.Type.CashDeposit, entityId, newShift.ShiftOpen, newShift.ShiftClose, clerkName, clerkId, businessDay, shiftNumber, byShift, transaction)
            Else
                ' An existing deposit without recalculateExistingShift returns here with its id.
                ' That skips the petty cash report groups, the paid-drawer linking and the audit
                ' entry. Callers still get a positive id, and the WithCashCount wrappers still run
                ' the variance against it.
                Return newShiftId
            End If

            ' This runs for new and recalculated deposits alike. Paid outs are booked as
            ' PettyCashType.Withdrawal under the "PaidOut" group.
            If processPaidOut Then
                PettyCashService.InsertReportGroup(entityId, entityTypeId, ownerEntityId, fiscalYear, periodStartDate, periodEndDate, periodNo, newShiftId,
                       "POS Paid Out", String.Empty, clerkName, clerkId, "PaidOut", newShift.ShiftOpen, newShift.ShiftClose, PettyCashType.Withdrawal, shiftNumber, businessDay, transaction)
            End If

            ' Paid ins are booked as PettyCashType.Deposit under the "PaidIn" group. This runs on
            ' the same paths as the paid-out step.
            If processPaidIn Then
                PettyCashService.InsertReportGroup(entityId, entityTypeId, ownerEntityId, fiscalYear, periodStartDate, periodEndDate, periodNo, newShiftId,
                       "POS Paid In", String.Empty, clerkName, clerkId, "PaidIn", newShift.ShiftOpen, newShift.ShiftClose, PettyCashType.Deposit, shiftNumber, businessDay, transaction)
            End If

            'Time to update the paid drawers; we know it is finished when a cashier starts over. We update only the ones with a time > than the cashier start up time.
            PettyCashService.UpdateTransactionCashDepositID(entityId, clerkName, newShift.ShiftOpen, newShift.ShiftClose, businessDay, clerkId, shiftNumber, newShiftId, byShift, transaction)

            ' The audit entry is written for recalculations as well, with the same
            ' CashierShiftDepositCreated event. The date shown is the day part of ShiftClose.
            Dim msg As String = String.Format("Cashier Shift Deposit Created (financial). Cash Deposit Id -{0}, Cash Deposit Date - {1}, Clerk - {2}", newShiftId, newShift.ShiftClose.Date, clerkName)
            Dim aData As IAuditableItemData = New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.CashManagement, AuditItem.AuditEvent.CashManagement_CashierShiftDepositCreated, "Cashier Shift Deposit Created (Radiant)", msg, entityId))
            AuditService.Audit(aData)

            Return newShiftId
        End Function


        ''' <summary>
        ''' Calculates the Radiant tip variances for a TransactionCashDeposit.
        ''' </summary>
        ''' <param name="transactionCashDepositID">The ID of the transaction cash deposit.</param>
        ''' <param name="transactionCashCountID">The ID of the linked transaction cash count.</param>
        ''' <param name="financialType">The financial type.</param>
        ''' <history>
        ''' Jun-15-12   1.5.8.0     Fix an issue where if the total deposit is less than the total card tips, we would flag the grand total amount due
        '''                         even though the discrepancy is pulled back from the cards due to the scheme in place. The new logic applies the settle
        '''                         tips back up to the cards until we reach the total CC so the cash amount variances are correct.        
        ''' Apr-03-12   1.5.7.0     Move variance calculation to mx_MMS_TransactionCashDepositFinancial_RadiantCalculateVarianceAndAuthorise stored procedure
        '''                         for better performance.
        ''' Feb-23-12   1.5.6.0     Change flag to BUser so totals are not included in cash count dep/wd and cash drawer sub; repaired grand total.
        ''' Feb-22-12   1.5.6.0     Create method.
        ''' </history>
        Public Shared Function CalculateVarianceRadiant(ByVal transactionCashDepositID As Long, ByVal transactionCashCountID As Long, ByVal financialType As FinancialType.Type, _
                                                        Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Long
            ' The result stays -1 when the stored procedure call throws and the exception policy
            ' decides not to rethrow. The Integer result is widened to the Long return type.
            Dim returnInt As Integer = -1

            Try
                returnInt = TransactionCashDepositFinancialData.qryMMSTransactionCashDepositFinancial_RadiantCalculateVarianceAndAuthorise(transactionCashDepositID, transactionCashCountID, financialType, transaction)
            Catch ex As Exception
                ' HandleException returning True means the policy wants the exception rethrown. A
                ' bare Throw keeps the original stack trace.
                If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, Constants.ExceptionPolicyName) Then
                    Throw
                End If
            End Try

            Return returnInt
        End Function

        ''' <summary>
        ''' Update the cash count for a shift
        ''' </summary>
        ''' <param name="businessDay"></param>
        ''' <param name="clerkIdName"></param>
        ''' <param name="shiftNumber"></param>
        ''' <param name="financialGroupName"></param>
        ''' <param name="count"></param>
        ''' <param name="amount"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function UpdateCashierShiftDepositFinancialRadiant(ByVal entityId As Long, ByVal businessDay As Date, ByVal clerkIdName As String, ByVal shiftNumber As Long, ByVal financialGroupName As String, ByVal count As Double, ByVal amount As Decimal, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
            'Get the deposit for which we'll be updating the cash count for
            Dim deposit = TransactionCashDepositService.GetByEntityDateCashierShift(entityId, businessDay, clerkIdName, shiftNumber, transaction)

            ' Ensure a financial group exists with the name that we're going to update
            Dim financialGroup = FinancialGroupService.GetByFinancialGroupName(CType(FinancialType.Type.CashDeposit, Integer), financialGroupName)

            ' Bail out from updating this deposit if either of the necessary objects don't exist
            If deposit Is Nothing OrElse financialGroup Is Nothing Then
                ' No update and no variance calculation happen when the deposit or the financial
                ' group cannot be found. The caller only sees False.
                Return False
            End If

            ' The repository takes amount before quantity, which is the reverse of this method's
            ' parameter order.
            CashDepositFinancialGroupRepository.UpdateAmountQuantity(deposit.TransactionCashDepositID, financialGroup.FinancialGroupID, amount, count, transaction)

            'Calculate Variance
            CalculateVarianceRadiant(deposit.TransactionCashDepositID, deposit.RegisterCountRefID, FinancialType.Type.CashDeposit, transaction)

            Return True
        End Function

        ''' <summary>
        ''' Create a cashier-shift deposit and calculate variance against linked cash count where the deposit is externally created (BVS)
        ''' </summary>
        ''' <param name="mxShiftId"></param>
        ''' <param name="entityId"></param>
        ''' <param name="shiftNumber"></param>
        ''' <param name="cashDeposit"></param>
        ''' <param name="byShift"></param>
        ''' <param name="recalculateExistingShift"></param>
        ''' <param name="returnedTransactionCashDepositId">Not used. Keeping for nothing but backwards-compatibility</param>
        ''' <returns>True if the deposit and its variance were processed</returns>
        Public Shared Function CreateCashierShiftDepositWithCashCountBreeze(ByVal mxShiftId As Long, ByVal entityId As Long, ByVal entityTypeId As Long, ByVal ownerEntityId As Long, ByVal transactionDate As Date, ByVal businessDay As Date, ByVal periodStartDate As Date, ByVal periodEndDate As Date, ByVal periodNo As Integer, ByVal fiscalYear As String, ByVal clerkName As String, ByVal clerkId As Integer, ByVal shiftNumber As Long, ByVal cashDeposit As Decimal, ByVal byShift As Boolean, Optional ByVal recalculateExistingShift As Boolean = False, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByRef returnedTransactionCashDepositId As Long = 0) As Boolean

            ' Unlike the Radiant and NAXML wrappers, this never checks the deposit for an existing
            ' linked count. Every successful call saves a new cash count and runs the Breeze
            ' variance against that new count.
            Dim newShiftId As Long = CreateCashierShiftDeposit(mxShiftId, entityId, entityTypeId, ownerEntityId, businessDay, periodStartDate, periodEndDate, periodNo, fiscalYear, clerkName, clerkId, shiftNumber, byShift, recalculateExistingShift, transaction, True, True, returnedTransactionCashDepositId)

            If newShiftId < 0 Then
                Return False
            End If

            'Create a new cash count.
            Dim newCashCount As New CashCount
            newCashCount.ClerkName = clerkName
            newCashCount.DisplayName = clerkName
            newCashCount.EntityID = entityId
            newCashCount.TimeStamp = transactionDate
            newCashCount.Total = Convert.ToDouble(cashDeposit)
            newCashCount.Custom1 = Convert.ToDouble(cashDeposit)
            newCashCount.BusinessDay = businessDay
            Dim cashCountId As Long = TransactionCashCountService.SaveCount(newCashCount, newCashCount.Details, transaction)

            ' The deposit is already written when this returns False. Only the count and the
            ' variance are missing.
            If cashCountId <= 0 Then
                Return False
            End If

            ' The Breeze stored procedure is used here, not the Radiant or NAXML one. Each wrapper
            ' pairs with its own variance calculation.
            CalculateVarianceBreeze(newShiftId, cashCountId, FinancialType.Type.CashDeposit, transaction)
            Return True
        End Function

        ''' <summary>
        ''' Calculates the Breeze tip variances for a TransactionCashDeposit.
        ''' </summary>
        ''' <param name="transactionCashDepositID">The ID of the transaction cash deposit.</param>
        ''' <param name="transactionCashCountID">The ID of the linked transaction cash count.</param>
        ''' <param name="financialType">The financial type.</param>
        ''' <history>
        ''' Apr-05-12   1.5.7.0     Created
        ''' </history>
        Public Shared Function CalculateVarianceBreeze(ByVal transactionCashDepositID As Long, ByVal transactionCashCountID As Long, ByVal financialType As FinancialType.Type, _
                                                        Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Long
            ' The result stays -1 when the call throws and the policy swallows the exception.
            Dim returnInt As Integer = -1

            Try
                returnInt = TransactionCashDepositFinancialData.qryMMSTransactionCashDepositFinancial_BreezeCalculateVarianceAndAuthorise(transactionCashDepositID, transactionCashCountID, financialType, transaction)
            Catch ex As Exception
                If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, Constants.ExceptionPolicyName) Then
                    Throw
                End If
            End Try

            Return returnInt
        End Function


        ''' <summary>
        ''' Create a cashier-shift deposit and calculate variance against linked cash count where the deposit is externally created (BVS)
        ''' </summary>
        ''' <param name="mxShiftId"></param>
        ''' <param name="entityId"></param>
        ''' <param name="shiftNumber"></param>
        ''' <param name="cashDeposit"></param>
        ''' <param name="byShift"></param>
        ''' <param name="recalculateExistingShift"></param>
        ''' <param name="returnedTransactionCashDepositId">Not used. Keeping for nothing but backwards-compatibility</param>
        ''' <returns>True if the deposit and its variance were processed</returns>
        Public Shared Function CreateCashierShiftDepositWithCashCountNAXML(ByVal mxShiftId As Long, ByVal entityId As Long, ByVal entityTypeId As Long, ByVal ownerEntityId As Long, ByVal transactionDate As Date, ByVal businessDay As Date, ByVal periodStartDate As Date, ByVal periodEndDate As Date, ByVal periodNo As Integer, ByVal fiscalYear As String, ByVal clerkName As String, ByVal clerkId As Integer, ByVal shiftNumber As Long, ByVal cashDeposit As Decimal, ByVal byShift As Boolean, Optional ByVal recalculateExistingShift As Boolean = False, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByRef returnedTransactionCashDepositId As Long = 0) As Boolean
            ' This shares the generic deposit creation with the Breeze wrapper but keeps the
            ' Radiant wrapper's count reuse. The deposit is not recreated when it already exists
            ' without recalculation.
            Dim newShiftId = CreateCashierShiftDeposit(mxShiftId, entityId, entityTypeId, ownerEntityId, businessDay, periodStartDate, periodEndDate, periodNo, fiscalYear, clerkName, clerkId, shiftNumber, byShift, recalculateExistingShift, transaction, True, True, returnedTransactionCashDepositId)
            If newShiftId < 0 Then
                Return False
            End If

            'Get new cash deposit object
            Dim cashDeposit1 = TransactionCashDepositService.GetDepositById(newShiftId, transaction)

            'Create a new cash count.
            Dim cashCountId2 As Long = 0
            ' An existing linked count is reused and cashDeposit is then ignored. A new count is
            ' saved only when none is linked.
            If cashDeposit1.RegisterCountRefID <= 0 Then
                Dim newCashCount As New CashCount
                newCashCount.ClerkName = clerkName
                newCashCount.DisplayName = clerkName
                newCashCount.EntityID = entityId
                newCashCount.TimeStamp = transactionDate
                newCashCount.Total = Convert.ToDouble(cashDeposit)
                newCashCount.Custom1 = Convert.ToDouble(cashDeposit)
                newCashCount.BusinessDay = businessDay

                cashCountId2 = TransactionCashCountService.SaveCount(newCashCount, newCashCount.Details, transaction)
                If cashCountId2 <= 0 Then
                    Return False
                End If
            Else
                cashCountId2 = cashDeposit1.RegisterCountRefID
            End If

            ' This runs against either the newly saved count or the one already linked to the
            ' deposit.
            CalculateVarianceNAXML(newShiftId, cashCountId2, FinancialType.Type.CashDeposit, transaction)
            Return True
        End Function

        ''' <summary>
        ''' Calculates the NAXML tip variances for a TransactionCashDeposit.
        ''' </summary>
        ''' <param name="transactionCashDepositID">The ID of the transaction cash deposit.</param>
        ''' <param name="transactionCashCountID">The ID of the linked transaction cash count.</param>
        ''' <param name="financialType">The financial type.</param>
        ''' <history>
        ''' Nov-10-12   NAXML
        ''' </history>
        Public Shared Function CalculateVarianceNAXML(ByVal transactionCashDepositID As Long, ByVal transactionCashCountID As Long, ByVal financialType As FinancialType.Type, _
                                                        Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Long
            ' The result stays -1 when the call throws and the policy swallows the exception.
            Dim returnInt As Integer = -1

            Try
                returnInt = TransactionCashDepositFinancialData.qryMMSTransactionCashDepositFinancial_NAXMLCalculateVarianceAndAuthorise(transactionCashDepositID, transactionCashCountID, financialType, transaction)
            Catch ex As Exception
                If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, Constants.ExceptionPolicyName) Then
                    Throw
                End If
            End Try

            Return returnInt
        End Function

        ''' <summary>
        ''' Create a cashier-shift deposit with no card tips
        ''' </summary>
        ''' <param name="mxShiftId"></param>
        ''' <param name="businessDay"></param>
        ''' <param name="shiftNumber"></param>
        ''' <param name="byShift"></param>
        ''' <param name="recalculateExistingShift"></param>
        ''' <param name="processPaidOut"></param>
        ''' <param name="processPaidIn"></param>
        ''' <returns>Created shift id</returns>
        Public Shared Function CreateCashierShiftDeposit(ByVal mxShiftId As Long, ByVal entityId As Long, ByVal entityTypeId As Long, ByVal ownerEntityId As Long, ByVal businessDay As Date, ByVal periodStartDate As Date, ByVal periodEndDate As Date, ByVal periodNo As Integer, ByVal fiscalYear As String, ByVal clerkIdName As String, ByVal clerkId As Integer, ByVal shiftNumber As Long, ByVal byShift As Boolean, Optional ByVal recalculateExistingShift As Boolean = False, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal processPaidOut As Boolean = True, Optional ByVal processPaidIn As Boolean = True, Optional ByRef returnedTransactionCashDepositId As Long = 0) As Long
            Dim newShift As MxShift = DayShiftMarkerService.GetByShiftID(mxShiftId, transaction)

            If newShift Is Nothing Then
                Throw New MxException(String.Format("Failed to find a matching cashier shift for MxShiftId [{0}]", mxShiftId))
            ElseIf newShift.EntityID <> entityId Then
                Throw New MxException(String.Format("Incorrect EntityId. Cashier shift for MxShiftId [{0}] has EntityId [{1}], expecting [{2}]", mxShiftId, newShift.EntityID, entityId))
            End If

            'Do not update only the shift close datetime because the MxShiftId might not be updating the same shift as it moves through the various Radiant parser layers.
            Dim newShiftId = TransactionCashDepositService.GetDepositIdByEntityIdPosShiftId(newShift.EntityID, mxShiftId, transaction)

            ' The flow matches the Radiant version, but InsertShift gets no final argument, and
            ' the update uses UpdateByCashierFinancial with byShift and the caller's businessDay
            ' and shiftNumber.
            If newShiftId <= 0 Then
                newShiftId = TransactionCashDepositService.InsertShift(entityId, entityTypeId, ownerEntityId, fiscalYear, periodStartDate, periodEndDate, periodNo, businessDay, _
                                                                       newShift.ClerkID, newShift.ClerkName, _
                                                                       TransactionCashDepositService.CashDepositType.CashierClose, 0, _
                                                                       newShift.ShiftOpen, newShift.ShiftClose, _
                                                                       clerkIdName, mxShiftId, shiftNumber, transaction)
                If newShiftId <= 0 Then
                    Throw New MxException(String.Format("Failed to insert cashier shift close for EntityId [{0}], MxShiftId [{1}]", entityId, mxShiftId))
                End If

                TransactionCashDepositService.UpdateByCashierFinancial(newShiftId, entityId, newShift.ShiftOpen, newShift.ShiftClose, clerkIdName, clerkId, businessDay, shiftNumber, byShift, transaction) 'Clean up any remaining defaults fields with information we get from the poll file.

                'InsertForCashier need ShiftOpen, so we can't insert financial group values until after we have inserted a newShift and received back a newShiftId
                InsertForCashier(newShiftId, FinancialType.Type.CashDeposit, entityId, newShift.ShiftOpen, newShift.ShiftClose, clerkIdName, clerkId, businessDay, shiftNumber, byShift, transaction)
            ElseIf recalculateExistingShift Then
                TransactionCashDepositService.UpdateByCashierFinancial(newShiftId, entityId, newShift.ShiftOpen, newShift.ShiftClose, clerkIdName, clerkId, businessDay, shiftNumber, byShift, transaction)
                UpdateForCashier(newShiftId, FinancialType.Type.CashDeposit, entityId, newShift.ShiftOpen, newShift.ShiftClose, clerkIdName, clerkId, businessDay, shiftNumber, byShift, transaction)
            Else
                ' An existing deposit without recalculation returns here. No petty cash, no drawer
                ' linking and no audit entry are written.
                Return newShiftId
            End If

            ' This runs for new and recalculated deposits alike. Paid outs are booked as
            ' withdrawals.
            If processPaidOut Then
                PettyCashService.InsertReportGroup(entityId, entityTypeId, ownerEntityId, fiscalYear, periodStartDate, periodEndDate, periodNo, newShiftId,
                       "POS Paid Out", String.Empty, clerkIdName, clerkId, "PaidOut", newShift.ShiftOpen, newShift.ShiftClose, PettyCashType.Withdrawal, shiftNumber, businessDay, transaction)
            End If

            If processPaidIn Then
                PettyCashService.InsertReportGroup(entityId, entityTypeId, ownerEntityId, fiscalYear, periodStartDate, periodEndDate, periodNo, newShiftId,
                       "POS Paid In", String.Empty, clerkIdName, clerkId, "PaidIn", newShift.ShiftOpen, newShift.ShiftClose, PettyCashType.Deposit, shiftNumber, businessDay, transaction)
            End If

            'Time to update the paid drawers; we know it is finished when a cashier starts over. We update only the ones with a time > than the cashier start up time.
            PettyCashService.UpdateTransactionCashDepositID(entityId, clerkIdName, newShift.ShiftOpen, newShift.ShiftClose, businessDay, clerkId, shiftNumber, newShiftId, byShift, transaction)

            ' The audit entry is written on the recalculation path too, under the same Created
            ' event.
            Dim msg As String = String.Format("Cashier Shift Deposit Created (financial). Cash Deposit Id -{0}, Cash Deposit Date - {1}, Clerk - {2}", newShiftId, newShift.ShiftClose.Date, clerkIdName)
            Dim aData As IAuditableItemData = New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.CashManagement, AuditItem.AuditEvent.CashManagement_CashierShiftDepositCreated, "Cashier Shift Deposit Created", msg, entityId))
            AuditService.Audit(aData)

            Return newShiftId
        End Function


        ''' <summary>
        ''' Insert an entry into TransactionCashDepositGroup for each FinancialGroup for the POS.
        ''' NOTE: the TransactionCashDeposit is found by the transactionCashDepositId; the Business Day or the Transaction Date is not used to find the correct TransactionCashDeposit. 
        ''' </summary>
        ''' <param name="transactionCashDepositId">Pass in the transactionCashDepositId for the POS</param>
        ''' <param name="financialTypeEnum"></param>
        ''' <param name="entityId"></param>
        ''' <param name="openDate"></param>
        ''' <param name="closeDate"></param>
        ''' <param name="transaction"></param>
        ''' <returns>Return the number of rows affected</returns>
        ''' <remarks>
        ''' history
        ''' Jun-06-12   1.5.8.0     Remove unused params ie RadiantEvent. This code is hit with every clerk change and there are two changes to do in one day
        '''                         meaning 2 records being inserted so we should push performance enhancements down to the Data layer.
        ''' Feb-23-12   1.5.6.0     Now using FinancialGroupId instead of FinancialGroupName.
        ''' Jan-05-12   1.5.5.11    Fix defect 7411 where ClerkID and BusinessDay needs to be set remove hard coded values.
        ''' Jan-03-12   1.5.5.11    Implement clerk and business day.
        ''' Jul-13-11   1.5.4.2     Set Business day to openDate so it matches the report group which is done in the stored proc and to match the Radiant event day.
        ''' May-26-11   1.5.4.1     Change the way the data layer is being called
        ''' May-12-11   1.5.4       Modified method call
        ''' Mar-10-11   1.5.4.1     instead of creating the FinancialGroups on an aggregate level, we can just use the aggregate FinancialType we need to insert.
        '''                         Check for FoodTips = 0 vs null
        ''' Mar-10-11   1.5.4.1     Add try/catch
        ''' Mar-01-11   1.5.4.1     Default FoodTipsRefID to -1 for cleanliness since we always use a Join (meaning we will not care to revisit this table
        '''                         from every image file or system table to clean up when tips are added.
        ''' Feb-01-11   1.5.4.1     Change the aggregate FinancialType to FinancialType.Type.TransactionCashDeposit to isolate
        '''                         Radiant specific logic from web site logic for readability and customization purposes.
        ''' </remarks>
        Public Shared Function InsertForCashier(ByVal transactionCashDepositId As Long, ByVal financialTypeEnum As Int16, ByVal entityId As Long, ByVal openDate As Date, ByVal closeDate As Date, ByVal clerkName As String, ByVal clerkId As Integer, ByVal businessDay As Date, ByVal shiftNumber As Long, ByVal byShift As Boolean, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The result stays -1 when the data call throws and the policy does not rethrow.
            ' Otherwise it holds the value returned by the data layer.
            Dim returnInt As Integer = -1

            'Use the transactionCashDepositId as determined in Radiant under cash shift to add to the TransactionCashDepositFinancial table
            Try
                returnInt = TransactionCashDepositFinancialData.qryMMSTransactionCashDepositFinancial_InsertForCashier(transactionCashDepositId, financialTypeEnum, entityId, openDate, _
                                                                                                                       closeDate, clerkName, clerkId, businessDay, _
                                                                                                                       shiftNumber, byShift, transaction)
            Catch ex As Exception
                ' The policy name here is a literal, not Constants.ExceptionPolicyName. Changing
                ' that constant does not affect this method.
                If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return returnInt
        End Function

        ''' <summary>
        ''' Update entries into TransactionCashDepositGroup for each FinancialGroup for the POS.
        ''' </summary>
        ''' <param name="cashDepositId"></param>
        ''' <param name="financialType"></param>
        ''' <param name="entityId"></param>
        ''' <param name="openDate"></param>
        ''' <param name="closeDate"></param>
        ''' <param name="transaction"></param>
        ''' <remarks></remarks>
        Private Shared Sub UpdateForCashier(ByVal cashDepositId As Long, ByVal financialType As Int16, ByVal entityId As Long, ByVal openDate As Date, ByVal closeDate As Date, ByVal clerkName As String, ByVal clerkId As Integer, ByVal businessDay As Date, ByVal shiftNumber As Long, ByVal byShift As Boolean, Optional ByVal transaction As SqlTransaction = Nothing)
            ' The linked groups are read before the update so the audit can compare the prior
            ' values with the updated rows. Moving this after the update would leave nothing to
            ' compare.
            Dim fldsAuditHash As IEnumerable(Of FinancialLinkedGroups) = FinancialGroupService.GetLinkedGroupsByCashDeposit(financialType, cashDepositId)

            ' Financial group changes are audited only when the repository reports that the update
            ' succeeded.
            If CashDepositFinancialGroupRepository.UpdateForCashier(cashDepositId, financialType, entityId, openDate, closeDate, clerkName, clerkId, businessDay, shiftNumber, byShift, transaction) Then
                TransactionCashDepositService.AuditFinancialGroupUpdates(cashDepositId, entityId, fldsAuditHash, transaction)
            End If
        End Sub

        ''' <summary>
        ''' Bus rule to update the transaction cash deposit and deposit group
        ''' </summary>
        ''' <param name="transactionCashDepositId"></param>
        ''' <param name="entityId"></param>
        ''' <param name="openDate"></param>
        ''' <param name="closeDate"></param>
        ''' <param name="clerkName"></param>
        ''' <param name="clerkId"></param>
        ''' <param name="shiftNumber"></param>
        ''' <param name="byShift"></param>
        ''' <param name="transaction"></param>
        ''' <remarks></remarks>
        Public Shared Sub UpdateByCashier(ByVal transactionCashDepositId As Long, ByVal entityId As Long, ByVal openDate As Date, ByVal closeDate As Date, ByVal clerkName As String, Byval clerkId As Integer, ByVal businessDay As Date, ByVal shiftNumber As Long, ByVal byShift As Boolean, Optional ByVal transaction As SqlTransaction = Nothing)
            Dim pollPos = PollPOSService.GetPollPOSByEntityID(entityId, Nothing)

            ' A missing PollPOS record takes the Else branch, so only a PollPOS whose
            ' DayShiftProcessing equals 17 gets the Radiant deposit update. Every other entity,
            ' found or not, gets the generic update.
            If Not pollPos Is Nothing AndAlso pollPos.DayShiftProcessing = 17 Then
                ' This path always passes False for considerServiceCharge.
                ' CreateCashierShiftDepositRadiant instead reads the RadiantTipCalcServiceCharges
                ' setting, so the same shift can be totalled differently depending on which entry
                ' point updates it.
                TransactionCashDepositService.UpdateByCashierFinancialRadiant(transactionCashDepositId, entityId, openDate, closeDate, businessDay, clerkName, clerkId, shiftNumber, False, transaction)
            Else
                ' This update uses byShift. The Radiant update above does not take it.
                TransactionCashDepositService.UpdateByCashierFinancial(transactionCashDepositId, entityId, openDate, closeDate, clerkName, clerkId, businessDay, shiftNumber, byShift, transaction)
            End If

            'Attempt to update TransactionCashDepositFinancialGroup table
            UpdateForCashier(transactionCashDepositId, FinancialType.Type.CashDeposit, entityId, openDate, closeDate, clerkName, clerkId, businessDay, shiftNumber, byShift, transaction)
        End Sub

    End Class

End Namespace
