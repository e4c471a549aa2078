' Turns each imported regular card record into a new loyalty card and saves it through the loyalty
' card service. Import receives one record at a time and casts it to RegularCardImport. It copies
' the card number, PIN and currency onto a fresh card and then sets the status, comment and issue
' time. The card service is resolved from the IoC container on first use and is reused for every
' later record handled by the same provider instance.
Imports Brinofen.Common
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Loyalty.Interfaces

Public Class RegularCardImportProvider
	Inherits ImportProviderBase

#Region " Private Members "

       Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic
       Private _taskController As RENVATEC.Utilities.ITaskController
       Private _masterAudit As BusinessObjects.AuditItem
       Private _auditLog As BusinessObjects.AuditDataImportList
       Private _processLog As New List(Of String)

       Private _loyaltyService As ILoyaltyCardService

#End Region

#Region " Constructor "

       Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As RENVATEC.Utilities.ITaskController)
           MyBase.New()

           _logLevel = logLevel
           _taskController = taskController
       End Sub

#End Region

#Region " Properties "

       Private ReadOnly Property LoyaltyCardService() As ILoyaltyCardService
           Get
               If _loyaltyService Is Nothing Then _loyaltyService = IoC.Resolve(Of ILoyaltyCardService)()
               Return _loyaltyService
           End Get
       End Property
#End Region

#Region " Public Methods "

       ''' <summary>
       ''' Processes a Customer Card Import
       ''' </summary>
       Public Overrides Sub Import(ByVal importRecord As BusinessObjects.IImportable)

           Dim newCardItem As New BusinessObjects.RewardsCustomerCards
           ' DirectCast throws InvalidCastException for any other record type, so this provider
           ' depends on being given RegularCardImport records.
           Dim rewardcardimport As RegularCardImport = DirectCast(importRecord, RegularCardImport)

           'just use normal RewardsCustomerCardData for now - speed isn't crucial for these
           newCardItem.CardNumber = rewardcardimport.CardNumber
           newCardItem.PINCode = rewardcardimport.PINCode
           ' Every imported card is created with Live as both its status and its status reason.
           newCardItem.ActualStatus = RewardsCustomerCards.CustomerCardStatus.Live
           newCardItem.ActualStatusReason = RewardsCustomerCards.CustomerCardStatusReason.Live
           newCardItem.Comment = "Regular card import"
           ' Expiry and entity are left as Nothing, so the saved card carries neither.
           newCardItem.DateExpires = Nothing
           newCardItem.EntityID = Nothing
           ' The issue date is the local time at which this record is processed, not a value read
           ' from the file.
           newCardItem.DateIssued = Date.Now
           ' The file supplies a currency code, and it is converted here to the ID that the card
           ' stores.
           newCardItem.CurrencyID = CurrencyService.GetCurrencyId(rewardcardimport.CurrencyCode)
           ' Each record is saved on its own as soon as it is imported.
           LoyaltyCardService.SaveRewardCard(newCardItem)
       End Sub

#End Region


   End Class
