' Imports one gold card order line as a new rewards card. It looks up the customer's loyalty
' scheme and customer record, records the card number against the web order and saves the card in
' one transaction, then sets the card Active and then Registered. The three services are resolved
' from IoC on first use and kept for later records. Failures go through LogError into the process
' log and audit list, which reads MasterAudit's AuditID, so MasterAudit must be assigned before
' any error is logged.
Imports Brinofen.Common
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.ImportService
Imports RENVATEC.Utilities
Imports Brinofen.Services.Loyalty.Interfaces
Imports Brinofen.Services.Interfaces
Imports Brinofen.Data.Loyalty.Interfaces
Imports Brinofen.Data

Public Class GoldCardImportProvider
    Inherits ImportProviderBase

    ''' <summary>
    ''' Basic is only a default; the constructor always overwrites it.
    ''' </summary>
    Private _logLevel As ImportLoggingLevel = ImportLoggingLevel.Basic
    Private _taskController As ITaskController
    Private _masterAudit As AuditItem
    Private _auditLog As AuditDataImportList
    ''' <summary>
    ''' AuditLog and MasterAudit start as Nothing and are set by the caller through their
    ''' properties; only the process log starts as an empty list.
    ''' </summary>
    Private _processLog As New List(Of String)
    Private _loyaltyService As ILoyaltyCardService
    Private _rewardCardRepository As IRewardCardRepository
    Private _schemeService As ILoyaltyCustomerSchemeService

    Public Sub New(ByVal logLevel As ImportLoggingLevel, _
                   ByVal taskController As ITaskController)

        _logLevel = logLevel
        _taskController = taskController

    End Sub

    ''' <summary>
    ''' Resolved on first access and cached, so every later record reuses the same instance.
    ''' </summary>
    Private ReadOnly Property LoyaltyCardService As ILoyaltyCardService

        Get

            If _loyaltyService Is Nothing Then
                _loyaltyService = IoC.Resolve(Of ILoyaltyCardService)()
            End If

            Return _loyaltyService

        End Get

    End Property

    Private ReadOnly Property RewardCardRepository As IRewardCardRepository

        Get

            If _rewardCardRepository Is Nothing Then
                _rewardCardRepository = IoC.Resolve(Of IRewardCardRepository)()
            End If

            Return _rewardCardRepository

        End Get

    End Property

    Private ReadOnly Property LoyaltyCustomerSchemeService As ILoyaltyCustomerSchemeService

        Get

            If _schemeService Is Nothing Then
                _schemeService = IoC.Resolve(Of ILoyaltyCustomerSchemeService)()
            End If

            Return _schemeService

        End Get

    End Property

    Public Overrides Property LogLevel() As ImportLoggingLevel

        Get

            Return _logLevel

        End Get
        Set(ByVal value As ImportLoggingLevel)

            _logLevel = value

        End Set

    End Property

    Public Overrides Property ProcessLog() As List(Of String)

        Get

            Return _processLog

        End Get
        Set(ByVal value As List(Of String))

            _processLog = value

        End Set

    End Property

    Public Overrides Property AuditLog() As Brinofen.BusinessObjects.AuditDataImportList
        Get
            Return _auditLog
        End Get
        Set(ByVal value As Brinofen.BusinessObjects.AuditDataImportList)
            _auditLog = value
        End Set
    End Property

    Public Overrides Property MasterAudit() As AuditItem
        Get
            Return _masterAudit
        End Get
        Set(ByVal value As AuditItem)
            _masterAudit = value
        End Set
    End Property

    Public Overrides Sub Import(ByVal importRecord As IImportable)

        ' The implicit narrowing means any IImportable other than a GoldCardOrderLineItem fails
        ' the cast at run time.
        Dim record As GoldCardOrderLineItem = importRecord

        ' A record with no card number is skipped without logging, so a line the validator passed
        ' as blank is not imported.
        If Not String.IsNullOrEmpty(record.CardNumber) Then
            ImportGoldCard(record)
        End If

    End Sub

    Private Sub ImportGoldCard(ByVal goldCardline As GoldCardOrderLineItem)

        ' CustomerInformationID must have a value here, because Nullable.Value throws when it is
        ' empty.
        Dim customerId As Long = goldCardline.CustomerInformationID.Value

        Dim customerScheme As SchemeCustomer = LoyaltyCustomerSchemeService.GetByCustomerID(customerId)

        Dim customer As CustomerInformation = CustomerService.GetByCustomerInformationID(customerId)

        ' SaveGoldCard returns Nothing when its transaction fails, which skips activation below.
        Dim rewardsCard As RewardsCustomerCards = SaveGoldCard(goldCardline, customer.EntityID, customerScheme.NewLoyaltySchemeID, RewardCardRepository.GetGoldCardCurrencyID(goldCardline.WebOrderID))

        If rewardsCard IsNot Nothing Then

            'Activate the card
            LoyaltyCardService.TenantId = 0

            ' Activation comes first; on failure the method stops, leaving the saved card in its
            ' initial not activated status and never trying registration.
            If Not LoyaltyCardService.SetCardStatus(rewardsCard, RewardsCustomerCards.CustomerCardStatus.Active, RewardsCustomerCards.CustomerCardStatusReason.Active) Then
                LogError(goldCardline.RecordNumber, "Failed to activate the card")
                Exit Sub
            End If

            ' A registration failure is logged but nothing is undone, so the card stays Active.
            If Not LoyaltyCardService.SetCardStatus(rewardsCard, RewardsCustomerCards.CustomerCardStatus.Registered, RewardsCustomerCards.CustomerCardStatusReason.Registered) Then
                LogError(goldCardline.RecordNumber, "Failed to register the card")
            End If

        End If

    End Sub

    ''' <summary>
    ''' Writes the card number against the web order and inserts the new card in one ReadCommitted
    ''' transaction, returning the saved card, or Nothing after a rollback.
    ''' </summary>
    Private Function SaveGoldCard(ByVal goldCardline As Brinofen.BusinessObjects.GoldCardOrderLineItem,
                                  ByVal entityId As Long?,
                                  ByVal schemeId As Long,
                                  ByVal currencyID As Long) As RewardsCustomerCards

        'set card number
        Dim dbTransaction As System.Data.SqlClient.SqlTransaction = DataUtility.BeginTransaction("", System.Data.IsolationLevel.ReadCommitted)

        ' Created before Try so the card can be returned after the block.
        Dim rewardsCard = New RewardsCustomerCards

        Try

            ' Done inside the transaction so the rollback also undoes it if Save throws.
            RewardCardRepository.SetGoldCardNumber(goldCardline.WebOrderID, goldCardline.CardNumber, dbTransaction)

            With rewardsCard
                .CustomerInformationID = goldCardline.CustomerInformationID
                .CardNumber = goldCardline.CardNumber
                .PINCode = goldCardline.PINCode
                .ActualStatus = RewardsCustomerCards.CustomerCardStatus.InitialStatus
                .ActualStatusReason = RewardsCustomerCards.CustomerCardStatusReason.NotActivated
                .Comment = "Gold Card"
                .DateExpires = Nothing
                .EntityID = entityId
                .DateIssued = goldCardline.DateIssued
                .NewLoyaltySchemeID = schemeId
                ' A currency ID of zero or less leaves CurrencyID unset.
                If currencyID > 0 Then
                    .CurrencyID = currencyID
                End If
            End With

            RewardCardRepository.Save(rewardsCard, dbTransaction)
            DataUtility.CommitTransaction(dbTransaction)


        Catch ex As Exception

            ' Any exception in either write rolls back both, logs the record number with the
            ' message, and makes the method return Nothing.
            DataUtility.RollbackTransaction(dbTransaction)
            LogError(goldCardline.RecordNumber, ex.Message)
            rewardsCard = Nothing

        End Try

        Return rewardsCard

    End Function


    ''' <summary>
    ''' Sends the same message text to the process log and to a new audit entry tied to the master
    ''' audit and the record number, titled with the current UTC time.
    ''' </summary>
    Private Sub LogError(ByVal recordNo As Integer,
                         ByVal message As String)

        ImportService.LogEvent(String.Format("Record #{0} : Failed to add records with error:{1}", recordNo, message),
                                 String.Format("Gold card Data Import on {0}", DateTime.UtcNow.ToString),
                                 ImportEvent.Error,
                                 _processLog,
                                 _logLevel,
                                 _taskController,
                                 New AuditDataImport(0, _masterAudit.AuditID, recordNo, Brinofen.BusinessObjects.MxEvent.EventProcess.Import, MxEvent.EventType.Error, SeverityLevels.Primary, String.Format("Record #{0} : Failed to add records with error:{1}", recordNo, message)),
                                                      _auditLog,
                                                      ImportLoggingLevel.Basic,
                                                      "")

    End Sub

End Class
