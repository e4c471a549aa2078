' Builds one billing overview (EntityRemittance) per entity for a period and records or clears its
' fee and payment authorisation. GetBillingOverviewList starts each entity with zeroed totals and
' overlays any saved remittance for the period. UpdateBillingOverview then fills sales, fee,
' invoice and payment details in that order. GetPaymentSummary merges the payment lines of
' payment-authorised remittances, and the report method chains the two. The authorise methods
' share one RepeatableRead transaction; the public wrappers open and commit it, and on failure
' roll back and clear the in-memory flags, while Reset deletes everything stored for the entity's
' date range.
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.AutoNotification
Imports Brinofen.Data
Imports RENVATEC.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class BillingService

    ''' <summary>
    ''' Each member carries an EnumDescription text; GetNotificationType maps every member to a
    ''' notification type.
    ''' </summary>
    Public Enum BillingReminderType As Byte
        <EnumDescription("Close Period Reminder")> ClosePeriodReminder = 1
        <EnumDescription("Final Reminder to Close Period")> FinalReminderToClosePeriod = 2
        <EnumDescription("Direct Debit Reminder")> DirectDebitReminder = 3
    End Enum

    ''' <summary>
    ''' The enum is backed by Byte, so a cast such as CType(4, BillingReminderType) is possible; any
    ''' such value reaches Case Else and throws NotImplementedException with the value in the
    ''' message.
    ''' </summary>
    Public Shared Function GetNotificationType(ByVal reminderType As BillingReminderType) As AutoNotificationType
        Select Case reminderType
            Case BillingReminderType.ClosePeriodReminder
                Return AutoNotificationType.Reminder
            Case BillingReminderType.FinalReminderToClosePeriod
                Return AutoNotificationType.FinalReminder
            Case BillingReminderType.DirectDebitReminder
                Return AutoNotificationType.DirectDebit
            Case Else
                Throw New NotImplementedException(String.Format("BillingService: GetNotificationType: Unknown BillingReminderType = {0}", reminderType))
        End Select
    End Function

    ''' <summary>
    ''' A Nothing entityList still returns a collection, empty, after it has passed through
    ''' UpdateBillingOverview.
    ''' </summary>
    Public Shared Function GetBillingOverviewList(ByVal entityList As SimpleEntityList, ByVal period As MxPeriod) As EntityRemittanceCollection
        Dim remittanceCollection As New EntityRemittanceCollection
        If Not entityList Is Nothing Then
            For Each simpleEntity As SimpleEntity In entityList
                ' Every entity starts with zero totals and an empty fee list, so an entity with no
                ' saved remittance still shows up with 0 due.
                Dim entityRemittance As New EntityRemittance(simpleEntity.EntityID, period)
                entityRemittance.FeeTotal = 0
                entityRemittance.InvoiceTotal = 0
                entityRemittance.TotalDue = 0
                entityRemittance.PaymentAmount = 0
                entityRemittance.Entity = simpleEntity.Entity
                entityRemittance.FeeSummaryList = New TransactionEntityFeeSummaryCollection
                remittanceCollection.Add(entityRemittance)
            Next

            ' One batched query covers all entities: IDs 12 and 15 are sent as "12,15" together
            ' with the period's dates and fiscal year.
            Dim entityRemittances As EntityRemittanceCollection = EntityRemittanceService.GetByEntityIDAndPeriodCollection(String.Join(",", entityList.Select(Function(x) x.EntityID.ToString).ToArray), period.StartDate, period.EndDate, period.FiscalYear)
            If Not entityRemittances Is Nothing Then
                For Each entityRemittance As EntityRemittance In remittanceCollection
                    ' SingleOrDefault throws if the saved set holds two rows for the same
                    ' EntityID; entities with no saved row keep their zeroed defaults.
                    Dim savedRemittance As EntityRemittance = entityRemittances.SingleOrDefault(Function(x) x.EntityID = entityRemittance.EntityID)
                    If Not savedRemittance Is Nothing Then
                        ' Saved dates replace those on the new object, and every later Populate
                        ' step queries by these StartDate and EndDate values.
                        entityRemittance.StartDate = savedRemittance.StartDate
                        entityRemittance.EndDate = savedRemittance.EndDate
                        entityRemittance.FeesAuthorised = savedRemittance.FeesAuthorised
                        entityRemittance.PaymentAuthorised = savedRemittance.PaymentAuthorised
                        entityRemittance.InvoicesAuthorised = savedRemittance.InvoicesAuthorised
                        entityRemittance.FeeTotal = savedRemittance.FeeTotal
                        entityRemittance.InvoiceTotal = savedRemittance.InvoiceTotal
                        entityRemittance.TotalDue = savedRemittance.TotalDue
                        entityRemittance.PaymentAmount = savedRemittance.PaymentAmount
                        entityRemittance.FiscalYear = savedRemittance.FiscalYear
                    End If
                Next
            End If
        End If

        ' The collection is passed ByRef and is replaced inside, so the returned collection lists
        ' fee-authorised entries first and unauthorised ones after, rather than in entityList
        ' order.
        UpdateBillingOverview(remittanceCollection, period)

        Return remittanceCollection
    End Function

    ''' <summary>
    ''' Only remittances with PaymentAuthorised contribute. Lines sharing an AccountsLinkID are
    ''' combined with the type's + operator: two remittances each with a line for link 7 yield one
    ''' entry for 7. The first line for a link is added as the object itself.
    ''' </summary>
    Public Shared Function GetPaymentSummary(ByVal remittances As EntityRemittanceCollection) As TransactionEntityPaymentSummaryCollection
        Dim summaryCollection As New TransactionEntityPaymentSummaryCollection
        Dim summary As TransactionEntityPaymentSummary
        For Each remittance As EntityRemittance In remittances
            If remittance.PaymentAuthorised Then
                For Each entityPaymentSummary As TransactionEntityPaymentSummary In remittance.PaymentSummaryList
                    If summaryCollection.Contains(entityPaymentSummary.AccountsLinkID) Then

                        ' The combined entry is given the link ID explicitly, then swapped in
                        ' through Remove and Add, because the collection is keyed by
                        ' AccountsLinkID.
                        summary = summaryCollection(entityPaymentSummary.AccountsLinkID) + entityPaymentSummary
                        summary.AccountsLinkID = entityPaymentSummary.AccountsLinkID
                        summaryCollection.Remove(entityPaymentSummary.AccountsLinkID)
                        summaryCollection.Add(summary)
                    Else
                        summaryCollection.Add(entityPaymentSummary)
                    End If
                Next
            End If
        Next
        Return summaryCollection
    End Function

    ''' <summary>
    ''' fiscalYear and periodNo pick a single period, and entityIds is passed unchanged to
    ''' ListSimpleByIDs.
    ''' </summary>
    Public Shared Function GetBillingOverviewListForReport(ByVal entityIds As String, fiscalYear As String, periodNo As Integer) As TransactionEntityPaymentSummaryList

        Dim period = New MxPeriod(PeriodService.GetSinglePeriod(fiscalYear, periodNo))
        Dim paymentSummaries As TransactionEntityPaymentSummaryCollection = GetPaymentSummary(GetBillingOverviewList(EntityService.ListSimpleByIDs(entityIds), period))
        Dim list As New TransactionEntityPaymentSummaryList
        list.AddRange(paymentSummaries)
        Return list

    End Function

    ''' <summary>
    ''' Order matters: PopulatePayAmount reads FeeTotal, InvoiceTotal, FeeSummaryList and
    ''' InvoiceList, so it runs after the fee and invoice steps.
    ''' </summary>
    Private Shared Sub UpdateBillingOverview(ByRef billingOverviewCollection As EntityRemittanceCollection, period As MxPeriod)
        PopulateSalesInformation(billingOverviewCollection, period)
        PopulateFeeTotal(billingOverviewCollection, period)
        PopulateInvoiceTotal(billingOverviewCollection, period)
        PopulatePayAmount(billingOverviewCollection)
    End Sub

    ''' <summary>
    ''' Splits by FeesAuthorised so each group gets one service call, with the Boolean flag telling
    ''' the service which group it holds. Every entry lands in exactly one group, so the count is
    ''' kept, but the caller's collection is replaced with fee-authorised entries first.
    ''' </summary>
    Private Shared Sub PopulateInvoiceTotal(ByRef billingOverviewCollection As EntityRemittanceCollection, period As MxPeriod)
        Dim fullyAuthorisedCollection As New EntityRemittanceCollection
        Dim unAuthorisedFeeCollection As New EntityRemittanceCollection
        Dim combinedCollection As New EntityRemittanceCollection
        For Each billingOverview As EntityRemittance In billingOverviewCollection
            If billingOverview.FeesAuthorised Then
                fullyAuthorisedCollection.Add(billingOverview)
            Else
                unAuthorisedFeeCollection.Add(billingOverview)
            End If
        Next

        If fullyAuthorisedCollection.Any Then
            TransactionEntityInvoiceSummaryService.SetInvoiceListByEntityIDAndPeriod(fullyAuthorisedCollection, period, True)
            combinedCollection.AddRange(fullyAuthorisedCollection)
        End If

        If unAuthorisedFeeCollection.Any Then
            TransactionEntityInvoiceSummaryService.SetInvoiceListByEntityIDAndPeriod(unAuthorisedFeeCollection, period, False)
            combinedCollection.AddRange(unAuthorisedFeeCollection)
        End If
        billingOverviewCollection = combinedCollection
    End Sub

    ''' <summary>
    ''' Marks every invoice as matched and sets its pay amount to its gross total, so each invoice
    ''' is paid in full.
    ''' </summary>
    Private Shared Sub PopulateNonStoredInvoices(ByVal invoiceList As InvoiceList)
        For Each invoice In invoiceList
            With invoice
                .IsMatchedAsBoolean = True
                .PayAmount = .TotalAmountGross
            End With
        Next
    End Sub

    ''' <summary>
    ''' Payment-authorised remittances load their stored payment lines by entity and date range and
    ''' keep their loaded TotalDue and PaymentAmount. The others build lines from their fee and
    ''' invoice lists and recompute the totals from the fee settings.
    ''' </summary>
    Private Shared Sub PopulatePayAmount(ByRef billingOverviewCollection As EntityRemittanceCollection)
        For Each billingOverview In billingOverviewCollection
            Dim paymentSummaries As TransactionEntityPaymentSummaryCollection
            ' The fee setting is fetched again for each entity.
            Dim feeSetting = FeeService.GetFeeSetting()
            With billingOverview
                If .PaymentAuthorised Then
                    'if the payment has been fully authorised by the entity
                    paymentSummaries = TransactionEntityPaymentSummaryService.GetByEntityIDAndPeriod(.EntityID, .StartDate, .EndDate)
                Else
                    paymentSummaries = RemittanceService.GetRemittanceItemList(.FeeSummaryList, .InvoiceList)
                    ' With FeeTotal 120, InvoiceTotal 80 and only invoices included, TotalDue and
                    ' PaymentAmount both become 80; with neither setting on they become 0.
                    .TotalDue = (If(feeSetting.IncludeFeesInPayment, .FeeTotal, 0D)) + (If(feeSetting.IncludeInvoicesInPayment, .InvoiceTotal, 0D))
                    .PaymentAmount = .TotalDue
                End If
                .PaymentSummaryList = paymentSummaries
            End With

        Next
    End Sub

    ''' <summary>
    ''' Submission status is fetched for the whole collection in one call; polling figures are then
    ''' fetched entity by entity.
    ''' </summary>
    Private Shared Sub PopulateSalesInformation(ByRef billingOverviewCollection As EntityRemittanceCollection, period As MxPeriod)
        PopulateSubmissionStatus(billingOverviewCollection, period)

        For Each billingOverview In billingOverviewCollection
            PopulatePolledDays(billingOverview)
            PopulateIsPolled(billingOverview)
        Next
    End Sub

    ''' <summary>
    ''' SalesSubmitted is set only for entities that have a status row, true when SalesSummaryStatus
    ''' is 1; entities without a row keep their current value.
    ''' </summary>
    Private Shared Sub PopulateSubmissionStatus(ByRef billingOverviewCollection As EntityRemittanceCollection, period As MxPeriod)
        Dim statuses = TransactionStatusService.GetTransactionStatusByEntityList(String.Join(",", billingOverviewCollection.Select(Function(x) x.EntityID.ToString).ToArray), period.FiscalYear, period.StartDate, period.EndDate)
        If Not statuses Is Nothing Then
            For Each billingOverview In billingOverviewCollection
                Dim status = statuses.SingleOrDefault(Function(x) x.EntityID = billingOverview.EntityID)
                If Not status Is Nothing Then
                    billingOverview.SalesSubmitted = status IsNot Nothing AndAlso status.SalesSummaryStatus = 1
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' When the threshold is Decimal.MinValue, every day in the range counts as polled, inclusive
    ''' of both ends: a range from the 1st to the 30th gives 30. Otherwise each sales summary row
    ''' with NetSales at or above the threshold adds one: with a threshold of 100, rows of 90, 100
    ''' and 150 give 2.
    ''' </summary>
    Private Shared Sub PopulatePolledDays(ByRef billingOverview As EntityRemittance)
        Dim NetSalesThreshhold As Decimal = FeeService.GetFeeSetting.PolledSalesThreshold
        With billingOverview
            .PolledDays = 0
            If NetSalesThreshhold = Decimal.MinValue Then
                .PolledDays = .EndDate.Subtract(.StartDate).Days + 1
            Else
                Dim entitySales As SalesSummaryList = SalesSummaryService.ListByEntityDateRange(.EntityID, .StartDate, .EndDate)
                For Each salesRecord As SalesSummary In entitySales
                    If salesRecord.NetSales >= NetSalesThreshhold Then
                        .PolledDays += 1
                    End If
                Next
            End If
            .DaysOpen = EntityTimeService.NumberOfDaysOpen(.EntityID, .StartDate, .EndDate)
            ' A zero from NumberOfDaysOpen falls back to the same inclusive day count. .Days
            ' ignores any time-of-day part of the dates.
            .DaysOpen = If(.DaysOpen = 0, .EndDate.Subtract(.StartDate).Days + 1, .DaysOpen)
        End With
    End Sub

    ''' <summary>
    ''' IsPolled is true only when a poll configuration exists and its IsPolled equals 1.
    ''' </summary>
    Private Shared Sub PopulateIsPolled(ByVal billingOverview As EntityRemittance)
        With billingOverview
            Dim pollConfiguration = PollConfigurationService.GetPollConfigurationByEntity(.EntityID, Nothing)
            .IsPolled = pollConfiguration IsNot Nothing AndAlso pollConfiguration.IsPolled = 1
        End With
    End Sub

    ''' <summary>
    ''' Same split as PopulateInvoiceTotal. Fee-authorised entries get their stored fee summaries,
    ''' and the others have fees worked out for the period by RemittanceService. The caller's
    ''' collection is replaced with fee-authorised entries first.
    ''' </summary>
    Private Shared Sub PopulateFeeTotal(ByRef billingOverviewCollection As EntityRemittanceCollection, period As MxPeriod)
        Dim fullyAuthorisedCollection As New EntityRemittanceCollection
        Dim unAuthorisedFeeCollection As New EntityRemittanceCollection
        Dim combinedCollection As New EntityRemittanceCollection
        For Each billingOverview As EntityRemittance In billingOverviewCollection
            If billingOverview.FeesAuthorised Then
                fullyAuthorisedCollection.Add(billingOverview)
            Else
                unAuthorisedFeeCollection.Add(billingOverview)
            End If
        Next

        If fullyAuthorisedCollection.Any Then
            TransactionEntityFeeSummaryService.SetSummaryByEntityIDAndPeriod(fullyAuthorisedCollection, period)
            combinedCollection.AddRange(fullyAuthorisedCollection)
        End If

        If unAuthorisedFeeCollection.Any Then
            RemittanceService.SetEntityFeeSummaryForDateRange(unAuthorisedFeeCollection, period)
            combinedCollection.AddRange(unAuthorisedFeeCollection)
        End If

        billingOverviewCollection = combinedCollection
    End Sub

    ''' <summary>
    ''' Fees and payment are written in one transaction, so both commit or neither does. On failure
    ''' all three flags are set False in memory, even ones that were True before the call; the
    ''' exception is rethrown only when the "Service Policy" handler asks for it.
    ''' </summary>
    Public Shared Sub AuthorisePeriod(ByVal billingOverview As EntityRemittance)
        Dim transaction = DataUtility.BeginTransaction("", IsolationLevel.RepeatableRead)
        Try
            AuthoriseFees(billingOverview, transaction)
            AuthorisePayment(billingOverview, transaction)
            DataUtility.CommitTransaction(transaction)
        Catch ex As Exception
            billingOverview.FeesAuthorised = False
            billingOverview.InvoicesAuthorised = False
            billingOverview.PaymentAuthorised = False
            DataUtility.RollbackTransaction(transaction)
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fee-only counterpart of AuthorisePeriod; a failure clears only FeesAuthorised.
    ''' </summary>
    Public Shared Sub AuthoriseFeesCreateTransaction(ByVal billingOverview As EntityRemittance)
        Dim transaction = DataUtility.BeginTransaction("", IsolationLevel.RepeatableRead)
        Try
            AuthoriseFees(billingOverview, transaction)
            DataUtility.CommitTransaction(transaction)
        Catch ex As Exception
            billingOverview.FeesAuthorised = False
            DataUtility.RollbackTransaction(transaction)
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The caller owns the transaction and must commit or roll it back. Nothing is written if fees
    ''' are already authorised. The flag is set before InsertUpdate, so the stored remittance
    ''' records it.
    ''' </summary>
    Public Shared Sub AuthoriseFees(billingOverview As EntityRemittance, transaction As SqlClient.SqlTransaction)
        With billingOverview
            If Not .FeesAuthorised Then
                .FeesAuthorised = True
                EntityRemittanceService.UpdateTotals(billingOverview, .PaymentSummaryList)
                EntityRemittanceService.InsertUpdate(billingOverview, transaction)
                TransactionEntityFeeSummaryService.SaveToDatabase(.FeeSummaryList, billingOverview, transaction)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Payment-only counterpart of AuthorisePeriod; a failure clears the invoice and payment flags
    ''' but leaves FeesAuthorised as it was.
    ''' </summary>
    Public Shared Sub AuthorisePaymentCreateTransaction(ByVal billingOverview As EntityRemittance)
        Dim transaction = DataUtility.BeginTransaction("", IsolationLevel.RepeatableRead)
        Try
            AuthorisePayment(billingOverview, transaction)
            DataUtility.CommitTransaction(transaction)
        Catch ex As Exception
            billingOverview.InvoicesAuthorised = False
            billingOverview.PaymentAuthorised = False
            DataUtility.RollbackTransaction(transaction)
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Authorising payment also sets InvoicesAuthorised, so both flags are stored together; nothing
    ''' is written if payment is already authorised.
    ''' </summary>
    Public Shared Sub AuthorisePayment(billingOverview As EntityRemittance, transaction As SqlClient.SqlTransaction)
        With billingOverview
            If Not .PaymentAuthorised Then
                .PaymentAuthorised = True
                .InvoicesAuthorised = True
                EntityRemittanceService.UpdateTotals(billingOverview, .PaymentSummaryList)
                EntityRemittanceService.InsertUpdate(billingOverview, transaction)
                TransactionEntityPaymentSummaryService.SaveToDatabase(.PaymentSummaryList, billingOverview, transaction)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Deletes every stored record for the entity's date range in one transaction: fee detail
    ''' before fee summary, then invoices, which also resets their matched state, then payment
    ''' lines, and the remittance row last. The in-memory authorisation flags are left untouched.
    ''' </summary>
    Public Shared Sub Reset(ByVal billingOverview As EntityRemittance)
        Dim transaction = DataUtility.BeginTransaction("", IsolationLevel.RepeatableRead)
        Try
            With billingOverview
                TransactionEntityFeeSummaryService.DeleteSummaryDetail(.EntityID, .StartDate, .EndDate, transaction)
                TransactionEntityFeeSummaryService.DeleteSummary(.EntityID, .StartDate, .EndDate, transaction)
                TransactionEntityInvoiceSummaryService.DeleteAndResetIsMatched(billingOverview, transaction)
                TransactionEntityPaymentSummaryService.Delete(.EntityID, .StartDate, .EndDate, transaction)
                EntityRemittanceService.Delete(.EntityID, .StartDate, .EndDate, transaction)
            End With

            DataUtility.CommitTransaction(transaction)
        Catch ex As Exception
            DataUtility.RollbackTransaction(transaction)
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Sub

End Class
