Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Loyalty

Namespace Loyalty.Interfaces
    Public Interface ILoyaltyCardService
        ''' <summary>
        ''' TenantId is settable, so it is state held by the implementation rather than passed to
        ''' each method.
        ''' </summary>
        Property TenantId As Integer
        ''' <summary>
        ''' Takes status and reason as enums nested in RewardsCustomerCards and reports the outcome
        ''' as a Boolean.
        ''' </summary>
        Function SetCardStatus(card As RewardsCustomerCards, status As RewardsCustomerCards.CustomerCardStatus, reason As RewardsCustomerCards.CustomerCardStatusReason) As Boolean
        Sub SaveRewardCard(card As RewardsCustomerCards)
        Sub ProcessBatchActivateCards(batchActivation As LoyaltyBatchActivation, batchActivationCards As LoyaltyBatchActivationCardsList, entityId As Integer)
        ''' <summary>
        ''' Takes both customer ids, the card number, an activation date and the new scheme id in
        ''' one call.
        ''' </summary>
        Sub FinaliseMoveCustomerCard(newCustomerInformationId As Long, oldCustomerInformationId As Long, cardNumber As String, activationDate As Date, newLoyaltySchemeId As Integer)
    End Interface
End Namespace
