' Implements ITransactionCashDepositService by forwarding most calls to the shared
' TransactionCashDepositService. Along the way it adapts signatures: it fills in Nothing for
' transaction or originator arguments, turns service counts into Booleans and packs deposit IDs
' into CreateCashDepositResult. Authorize and ReleaseForModification check manager permission,
' flip IsAuthorized, save the deposit and write audit entries; on a refusal they audit it and then
' throw MxUnauthorizedException. RecalculateVariance rebuilds the over/short figure from banking
' totals, visible financial linked groups and register sales. Authorize can store that figure in
' CashOver before saving.
Imports Brinofen.Services.Interfaces
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.CashManagement
Imports RENVATEC.Utilities

Public Class TransactionCashDepositServiceWrapper
    Implements Interfaces.ITransactionCashDepositService

    Public Function GetById(transactionCashDepositId As Long) As TransactionCashDeposit Implements ITransactionCashDepositService.GetById
        ' Passes Nothing as the service's second argument, because this interface method offers no
        ' way to supply it.
        Return TransactionCashDepositService.GetDepositById(transactionCashDepositId, Nothing)
    End Function

    Public Function LookupByOperatorDateTime(ByVal entityId As Long, ByVal cashDepositDate As Date, ByVal type As String, ByVal operatorId As Integer, ByVal shiftNumber As Long) As TransactionCashDeposit Implements ITransactionCashDepositService.LookupByOperatorDateTime
        Return TransactionCashDepositService.LookupByOperatorDateTime(entityId, cashDepositDate, type, operatorId, shiftNumber, Nothing)
    End Function

    Public Function ListByEntityIdDateClerkName(entityId As Long, cashDepositDate As Date, clerkName As String, clerkId As Integer) As IEnumerable(Of TransactionCashDeposit) Implements ITransactionCashDepositService.ListByEntityIdDateClerkName
        Return TransactionCashDepositService.ListByEntityIDDateClerkName(entityId, cashDepositDate, clerkName, clerkId)
    End Function

    Public Function ListByEntityIdTradingDayUsingType(entityId As Long, closeDate As Date) As IList(Of TransactionCashDepositSummary) Implements ITransactionCashDepositService.ListByEntityIdTradingDayUsingType
        Dim configuration = ConfigurationService.GetConfigurationMulti(ConfigurationEnum.ElectronicStock, entityId)
        ' Electronic stock counts as on for the entity when the returned configuration values
        ' include 1, and that flag is handed to the service alongside the entity and close date.
        Dim isElectronicStock = configuration.Contains(1)
        Return TransactionCashDepositService.ListByEntityIDTradingDayUsingType(entityId, closeDate, isElectronicStock)
    End Function


    Public Sub Authorize(cashDeposit As TransactionCashDeposit, currentUser As BusinessUser, authorizingUser As BusinessUser, Optional ByVal managerOverride As Boolean = False, Optional ByVal registerCashCountId As Long = Long.MinValue, Optional ByVal recalculateVariance As Boolean = False) Implements ITransactionCashDepositService.Authorize
        'If they aren't currently Authorized and aren't going to be then ignore this bc it's already un-Authorized
        If Not cashDeposit.IsAuthorized Then
            'Check permission to Authorize the store zero.
            Dim auditDetails As String
            ' Either ManagerAccess or the ManagerReleaseCashUps task is enough. A user lacking
            ' both is audited before the throw, so a failed attempt still leaves a record. A
            ' deposit that is already authorized never reaches this check, so a second Authorize
            ' call neither throws nor audits.
            If Not authorizingUser.HasPermission(Permission.ManagerAccess) AndAlso Not authorizingUser.HasPermission(CType(Permission.ManagerReleaseCashUps, Permission.Task)) Then
                auditDetails = String.Format("Cashup verification authorization failed - insufficient permissions (clerk: {0}) (transaction cash deposit id: {1})", cashDeposit.ClerkName, cashDeposit.TransactionCashDepositID)
                AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.TransactionCashDepositAction, AuditItem.AuditEvent.SCHEDULED, "Cashup verification authorization failed", auditDetails, CInt(cashDeposit.EntityID), Nothing), Nothing), False, Nothing)
                Throw New Brinofen.BusinessObjects.MxUnauthorizedException
            End If

            'Authorize.
            cashDeposit.IsAuthorized = True
            ' Variance is recalculated after IsAuthorized is set and before the save, so the new
            ' CashOver is stored in the same update.
            If recalculateVariance Then
                cashDeposit.CashOver = Me.RecalculateVariance(cashDeposit)
            End If

            ' The originator recorded with the update is the current user, not the authorizing
            ' manager; the manager's identity appears only in the audit text.
            TransactionCashDepositService.UpdateCashDeposit(cashDeposit, Nothing, New AuditActionOriginator(currentUser), Nothing, Nothing, Nothing)

            'Audit
            auditDetails = String.Format("Manager authorized cashup verification - {0} (user id: {1}, transaction cash deposit id: {2})", authorizingUser.DisplayName, authorizingUser.UserID, cashDeposit.TransactionCashDepositID)
            Dim notes = EnumUtils(Of AuditItem.AuditEvent).GetDescription(AuditItem.AuditEvent.AUTHORIZED)
            ' The AUTHORIZED entry is written only after the update call returns, so an exception
            ' from the save skips this audit.
            AuditService.AuditCashDepositAction(AuditItem.AuditEvent.AUTHORIZED, auditDetails, New AuditActionOriginator(currentUser), cashDeposit.EntityID, AuditService.GenerateAuditCashDepositDetailsForManagerAuthorizedReleased(cashDeposit.TransactionCashDepositID, notes))
            'Audit an authorization override entry due to Manager Override functionality 
            If managerOverride Then
                ' registerCashCountId appears only in this override text; if it is left at its
                ' default, Long.MinValue is what gets written.
                auditDetails = String.Format("Manager Authorization Override - {0} (user id: {1}, count id: {2})", authorizingUser.DisplayName, authorizingUser.UserID, registerCashCountId)
                AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.TransactionCashDepositAction, AuditItem.AuditEvent.AUTHORIZED_COUNT, "Manager Authorization Override", auditDetails, CInt(cashDeposit.EntityID), Nothing), Nothing), False, Nothing)
            End If
        End If
    End Sub

    Public Sub ReleaseForModification(cashDeposit As TransactionCashDeposit, currentUser As BusinessUser, authorizingUser As BusinessUser) Implements ITransactionCashDepositService.ReleaseForModification
        'If they aren't currently de-Authorized and won't be then ignore this bc it's already Authorized
        If cashDeposit.IsAuthorized Then
            'check permission to modify the store zero.
            Dim auditDetails As String
            ' Uses the same permission rule as Authorize. A deposit that is not authorized returns
            ' early, with no check, save or audit.
            If Not authorizingUser.HasPermission(Permission.ManagerAccess) AndAlso Not authorizingUser.HasPermission(CType(Permission.ManagerReleaseCashUps, Permission.Task)) Then
                auditDetails = String.Format("Cashup verification release failed - insufficient permissions (clerk: {0}) (transaction cash deposit id: {1})", cashDeposit.ClerkName, cashDeposit.TransactionCashDepositID)
                AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.TransactionCashDepositAction, AuditItem.AuditEvent.SCHEDULED, "Cashup verification release failed", auditDetails, CInt(cashDeposit.EntityID), Nothing), Nothing), False, Nothing)
                Throw New Brinofen.BusinessObjects.MxUnauthorizedException
            End If

            'de-Authorize.
            cashDeposit.IsAuthorized = False

            ' Unlike Authorize, this update passes Nothing as the originator, so the current user
            ' is recorded only through the audit call below.
            TransactionCashDepositService.UpdateCashDeposit(cashDeposit, Nothing, Nothing, Nothing, Nothing, Nothing)

            'Audit
            auditDetails = String.Format("Manager released cashup verification - {0} (user id: {1}, transaction cash deposit id: {2})", authorizingUser.DisplayName, authorizingUser.UserID, cashDeposit.TransactionCashDepositID)
            Dim notes = EnumUtils(Of AuditItem.AuditEvent).GetDescription(AuditItem.AuditEvent.RELEASED)
            AuditService.AuditCashDepositAction(AuditItem.AuditEvent.RELEASED, auditDetails, New AuditActionOriginator(currentUser), CInt(cashDeposit.EntityID), AuditService.GenerateAuditCashDepositDetailsForManagerAuthorizedReleased(cashDeposit.TransactionCashDepositID, notes))

        End If
    End Sub

    Public Function Update(cashDeposit As TransactionCashDeposit, Optional actionOriginator As IAuditActionOriginator = Nothing, Optional oldCashCountDetails As IEnumerable(Of CashCountDetail) = Nothing, Optional oldFloatCountDetails As IEnumerable(Of CashCountDetail) = Nothing, Optional oldControlInfos As IEnumerable(Of TransactionControlInfo) = Nothing, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean Implements ITransactionCashDepositService.Update
        ' Success means the service returned a non-zero count. CType casts the old-detail
        ' sequences to CashCountDetailList and TransactionControlInfoList, so callers must pass
        ' those list types or Nothing; any other IEnumerable throws InvalidCastException.
        Return TransactionCashDepositService.UpdateCashDeposit(cashDeposit, transaction, actionOriginator, CType(oldCashCountDetails, CashCountDetailList), CType(oldFloatCountDetails, CashCountDetailList), CType(oldControlInfos, TransactionControlInfoList)) <> 0
    End Function

    Public Function CreateCashDeposit(mxShiftId As Long, entityId As Long, entityTypeId As Long, ownerEntityId As Long, periodStartDate As Date, periodEndDate As Date, periodNo As Integer, fiscalYear As String, clerkIdName As String, clerkId As Integer, shiftNumber As Long, Optional recalculateExistingShift As Boolean = False, Optional transaction As SqlClient.SqlTransaction = Nothing) As CreateCashDepositResult Implements ITransactionCashDepositService.CreateCashDeposit
        Dim depositId = TransactionCashDepositService.CreateCashDeposit(mxShiftId, entityId, entityTypeId, ownerEntityId, periodStartDate, periodEndDate, periodNo, fiscalYear, clerkIdName, clerkId, shiftNumber, recalculateExistingShift, transaction)
        ' Result is always True here, and the deposit ID is whatever the service returns.
        Return New CreateCashDepositResult With {.CashDepositId = depositId, .Result = True}
    End Function

    Public Function CreateShiftCloseDeposit(mxShiftId As Long, entityId As Long, entityTypeId As Long, ownerEntityId As Long, startDate As Date, endDate As Date, periodNo As Integer, fiscalYear As String, registerId As Integer, clerkId As Integer, clerkName As String, shiftClose As Date, clerkIdName As String, shiftNumber As Long, Optional recalculateExistingShift As Boolean = False, Optional transaction As SqlClient.SqlTransaction = Nothing) As CreateCashDepositResult Implements ITransactionCashDepositService.CreateShiftCloseDeposit
        ' depositId starts at 0 and is handed to the service as its last argument. The result
        ' reports whatever it holds once the call returns, next to the service's own success
        ' value.
        Dim depositId As Long
        Dim result = TransactionCashDepositService.CreateShiftCloseDeposit(mxShiftId, entityId, entityTypeId, ownerEntityId, startDate, endDate, periodNo, fiscalYear, registerId, clerkId, clerkName, shiftClose, clerkIdName, shiftNumber, recalculateExistingShift, transaction, depositId)
        Return New CreateCashDepositResult With {.CashDepositId = depositId, .Result = result}
    End Function

    Public Function CreateStoreCloseDeposit(entityId As Long, entityTypeId As Long, ownerEntityId As Long, periodStartDate As Date, periodEndDate As Date, periodNo As Integer, fiscalYear As String, closeDate As Date, Optional transaction As SqlClient.SqlTransaction = Nothing) As CreateCashDepositResult Implements ITransactionCashDepositService.CreateStoreCloseDeposit
        Dim depositId As Long
        ' Follows the same pattern as CreateShiftCloseDeposit, except that depositId sits before
        ' the transaction in the argument list.
        Dim result = TransactionCashDepositService.CreateStoreCloseDeposit(entityId, entityTypeId, ownerEntityId, periodStartDate, periodEndDate, periodNo, fiscalYear, closeDate, depositId, transaction)
        Return New CreateCashDepositResult With {.CashDepositId = depositId, .Result = result}
    End Function

    Public Function Delete(cashDepositId As Long) As Boolean Implements ITransactionCashDepositService.Delete
        ' Like Update, UpdateByCashier and UpdateFromTransactionSummaryByRegister, this turns any
        ' non-zero value from the service into True and zero into False.
        Return TransactionCashDepositService.DeleteCashDeposit(cashDepositId) <> 0
    End Function

    Public Function GetLastClosingFloatByRegister(entityId As Long, registerNumber As Integer) As Decimal Implements ITransactionCashDepositService.GetLastClosingFloatByRegister
        Return TransactionCashDepositService.GetLastClosingFloatByRegister(entityId, registerNumber)
    End Function

    Public Function UpdateByCashier(cashDepositId As Long, entityId As Long, openDate As DateTime, closeDate As DateTime, clerkName As String, clerkId As Integer, Optional transaction As System.Data.SqlClient.SqlTransaction = Nothing) As Boolean Implements ITransactionCashDepositService.UpdateByCashier
        Return TransactionCashDepositService.UpdateByCashier(cashDepositId, entityId, openDate, closeDate, clerkName, clerkId, transaction) <> 0
    End Function

    Public Function UpdateFromTransactionSummaryByRegister(entityId As Long, fiscalYear As String, openDate As DateTime, closeDate As DateTime, registerId As Integer, cashDepositId As Long) As Boolean Implements ITransactionCashDepositService.UpdateFromTransactionSummaryByRegister
        Return TransactionCashDepositService.UpdateFromTransactionSummaryByRegister(entityId, fiscalYear, openDate, closeDate, registerId, cashDepositId) <> 0
    End Function

    Public Function RecalculateVariance(cashDeposit As TransactionCashDeposit) As Decimal Implements ITransactionCashDepositService.RecalculateVariance
        ' Settings are read per entity, and a disabled skims or check-count display removes that
        ' amount from the banking total.
        Dim cashUpSettings = CashupSettingsService.ListByEntityID(CInt(cashDeposit.EntityID), Nothing)
        Dim skims As Decimal = CDec(cashDeposit.Amt_Skims)
        If cashUpSettings.ShowSkims = CashupSettingsItemShowType.Disable Then
            skims = 0
        End If
        ' A CheckDeposit of -1 is treated as no checks, so it contributes 0 instead of subtracting
        ' 1.
        Dim checkDeposit = If(cashDeposit.CheckDeposit = -1, 0, cashDeposit.CheckDeposit)
        If cashUpSettings.ShowCheckCount = CashupSettingsItemShowType.Disable Then
            checkDeposit = 0
        End If
        Dim total = BusinessObjects.TransactionCashDeposit.CalculateTotalBanking(CDec(cashDeposit.CashDeposit), skims, CDec(cashDeposit.CashFloat2), cashDeposit.LinkedTotalBanking, checkDeposit)
        Dim totalFinLinkedGroups As Decimal = 0

        Dim linkedGroups = CashManagement.FinancialGroupService.GetLinkedGroupsByCashDeposit(1, cashDeposit.TransactionCashDepositID)
        ' Where is lazy, so the visibility test, and any zone lookup it makes, runs only as the
        ' loop below enumerates each group.
        Dim validLinkedGroups = linkedGroups.Where(Function(financialLinkedGroup) FinancialLinkedGroupIsVisible(financialLinkedGroup, cashDeposit.EntityID))

        For Each financialLinkedGroup As FinancialLinkedGroups In validLinkedGroups
            ' FgOperation 1 subtracts the amount, 2 contributes nothing, and any other value adds
            ' it. Example: amounts 20 (op 0), 5 (op 1) and 100 (op 2) give 20 - 5 + 0 = 15.
            Dim modifier As Integer = If(financialLinkedGroup.FgOperation = 1, -1, 1)

            Dim fgAmount = financialLinkedGroup.Amount * If(financialLinkedGroup.FgOperation = 2, 0, modifier)
            totalFinLinkedGroups += fgAmount
        Next

        ' The variance is banking plus group adjustments minus register sales. For example, a
        ' total of 500, groups of 15 and RegisterSales of 510 give 5, while a shortfall comes out
        ' negative.
        Return total + totalFinLinkedGroups - CDec(cashDeposit.RegisterSales)
    End Function

    Private Function FinancialLinkedGroupIsVisible(financialLinkedGroup As FinancialLinkedGroups, entityId As Long) As Boolean
        ' A group counts only when its status is non-zero and either its zone ID is
        ' Integer.MinValue or the zone's entity list contains this entity. Short-circuiting means
        ' the zone lookup runs only for groups with a non-zero status and a zone ID other than
        ' Integer.MinValue.
        Return financialLinkedGroup.FgStatus <> 0 _
            AndAlso (financialLinkedGroup.FgZoneID = Integer.MinValue _
                     OrElse EntityZoneService.GetEntityListByZoneID(financialLinkedGroup.FgZoneID).Contains(entityId))

    End Function

    Public Sub AuditFinancialGroupUpdates(cashDepositId As Long,
                                          entityId As Long,
                                          oldFinancialGroups As IEnumerable(Of FinancialLinkedGroups),
                                          Optional transaction As System.Data.SqlClient.SqlTransaction = Nothing) _
        Implements ITransactionCashDepositService.AuditFinancialGroupUpdates

        ' Passes every argument straight through, including the optional transaction.
        TransactionCashDepositService.AuditFinancialGroupUpdates(cashDepositId, entityId, oldFinancialGroups, transaction)
    End Sub
End Class
