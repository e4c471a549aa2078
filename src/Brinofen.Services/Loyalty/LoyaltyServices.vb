Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Loyalty
Imports Brinofen.Data
Imports Brinofen.Data.Loyalty.Interfaces

Namespace Loyalty
    ''' <summary>The loyalty tenants (external loyalty programmes) known to the system.</summary>
    Public Class LoyaltyService
        Implements Loyalty.Interfaces.ILoyaltyService

        Public Function ListAllExternalTenants() As IEnumerable(Of Object) Implements Loyalty.Interfaces.ILoyaltyService.ListAllExternalTenants
            Dim tenants As New List(Of Object)
            Using reader As IDataReader = LoyaltyData.qryRENVATECLoyaltyTenant_ListExternal_Reader()
                While reader.Read()
                    tenants.Add(New With {.Id = reader("Id"), .TenantName = Convert.ToString(reader("TenantName"))})
                End While
            End Using
            Return tenants
        End Function
    End Class

    ''' <summary>Loyalty cards: status changes, saves, batch activation and moving a card to a new customer.</summary>
    Public Class LoyaltyCardService
        Implements Loyalty.Interfaces.ILoyaltyCardService

        Public Property TenantId As Integer Implements Loyalty.Interfaces.ILoyaltyCardService.TenantId

        ''' <summary>Sets the card's status with the reason, and its comment when it has one; False when the card was not found.</summary>
        Public Function SetCardStatus(ByVal card As RewardsCustomerCards, ByVal status As RewardsCustomerCards.CustomerCardStatus, ByVal reason As RewardsCustomerCards.CustomerCardStatusReason) As Boolean Implements Loyalty.Interfaces.ILoyaltyCardService.SetCardStatus
            Return LoyaltyData.qryRENVATECRewardsCustomerCards_SetStatus(card.CardNumber, CInt(status), CInt(reason), TenantId, card.Comment) > 0
        End Function

        Public Sub SaveRewardCard(ByVal card As RewardsCustomerCards) Implements Loyalty.Interfaces.ILoyaltyCardService.SaveRewardCard
            Common.IoC.Resolve(Of IRewardCardRepository)().Save(card)
        End Sub

        ''' <summary>Activates each card of the batch at the store.</summary>
        Public Sub ProcessBatchActivateCards(ByVal batchActivation As LoyaltyBatchActivation, ByVal batchActivationCards As LoyaltyBatchActivationCardsList, ByVal entityId As Integer) Implements Loyalty.Interfaces.ILoyaltyCardService.ProcessBatchActivateCards
            For Each card In batchActivationCards
                LoyaltyData.qryRENVATECLoyaltyBatchActivation_ActivateCard(batchActivation.LoyaltyBatchActivationID, card.CardNumber, entityId, TenantId, batchActivation.ActivationDate)
            Next
        End Sub

        ''' <summary>Moves the card, with its balances, from the old customer to the new one on the new scheme as of the activation date.</summary>
        Public Sub FinaliseMoveCustomerCard(ByVal newCustomerInformationId As Long, ByVal oldCustomerInformationId As Long, ByVal cardNumber As String, ByVal activationDate As Date, ByVal newLoyaltySchemeId As Integer) Implements Loyalty.Interfaces.ILoyaltyCardService.FinaliseMoveCustomerCard
            LoyaltyData.qryRENVATECRewardsCustomerCards_MoveCustomer(newCustomerInformationId, oldCustomerInformationId, cardNumber, activationDate, newLoyaltySchemeId)
        End Sub
    End Class

    ''' <summary>The scheme a customer belongs to.</summary>
    Public Class LoyaltyCustomerSchemeService
        Implements Loyalty.Interfaces.ILoyaltyCustomerSchemeService

        Public Function GetByCustomerID(ByVal customerInformationId As Long) As SchemeCustomer Implements Loyalty.Interfaces.ILoyaltyCustomerSchemeService.GetByCustomerID
            Using reader As IDataReader = LoyaltyData.qryRENVATECLoyaltySchemeCustomer_GetByCustomerID_Reader(customerInformationId)
                Return Data.RepositoryMapper.ReadObject(Of SchemeCustomer)(reader)
            End Using
        End Function
    End Class

    ''' <summary>Loyalty point movements.</summary>
    Public Class LoyaltyTransactionService
        Implements Loyalty.Interfaces.ILoyaltyTransactionService

        ''' <summary>Adds the balance's benefit points to the customer's scheme balance, logged as a movement.</summary>
        Public Sub AddBenefitPoints(ByVal customerBalance As LoyaltySchemeCustomerBalanceClass) Implements Loyalty.Interfaces.ILoyaltyTransactionService.AddBenefitPoints
            LoyaltyData.qryRENVATECLoyaltySchemeCustomerBalance_AddBenefitPoints(customerBalance)
        End Sub
    End Class

    ''' <summary>Benefit allocations: granting a batch of benefits, and applying an allocation to its customers.</summary>
    Public Class BenefitAllocationService
        Implements Loyalty.Interfaces.IBenefitAllocationService

        Public Sub GrantBenefits(ByVal benefitAllocationId As Integer, ByVal batchId As Integer) Implements Loyalty.Interfaces.IBenefitAllocationService.GrantBenefits
            LoyaltyData.qryRENVATECLoyaltyBenefitAllocation_GrantBenefits(benefitAllocationId, batchId)
        End Sub

        Public Sub ApplyBenefitAllocation(ByVal benefitAllocationId As Integer) Implements Loyalty.Interfaces.IBenefitAllocationService.ApplyBenefitAllocation
            LoyaltyData.qryRENVATECLoyaltyBenefitAllocation_Apply(benefitAllocationId)
        End Sub
    End Class

    ''' <summary>Loyalty schemes by name.</summary>
    Public Class SchemeService
        Implements Loyalty.Interfaces.ISchemeService

        ''' <summary>The scheme (SchemeId, Name) of that name, or Nothing.</summary>
        Public Function GetScheme(ByVal schemeName As String) As Object Implements Loyalty.Interfaces.ISchemeService.GetScheme
            Using reader As IDataReader = LoyaltyData.qryRENVATECLoyaltyScheme_GetByName_Reader(schemeName)
                If Not reader.Read() Then Return Nothing
                Return New With {.SchemeId = Convert.ToInt64(reader("SchemeId")), .Name = Convert.ToString(reader("Name"))}
            End Using
        End Function
    End Class
End Namespace
