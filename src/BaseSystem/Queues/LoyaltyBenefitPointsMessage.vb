' Queues one loyalty customer balance record and, when processed, adds its benefit points through
' the loyalty transaction service resolved from the IoC container. The record comes from the
' constructor or the property, and it is passed unchanged to AddBenefitPoints. PerformAction
' returns Success unless that call throws. In that case, the balance's Reason and the exception
' are logged and Failure is returned.
Option Explicit On
Option Strict On


Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Loyalty.Interfaces

Namespace BaseSystem.Queues
    <Serializable()> _
    Public Class LoyaltyBenefitPointsMessage
        Inherits LoyaltyMessageBase
        ''' <summary>
        ''' Resolved on first access and cached in the field for later calls on the same instance.
        ''' </summary>
        Private _loyaltyTransactionService As ILoyaltyTransactionService
        Private ReadOnly Property LoyaltyTransactionService As ILoyaltyTransactionService
            Get
                If (_loyaltyTransactionService Is Nothing) Then
                    _loyaltyTransactionService = Common.IoC.Resolve(Of ILoyaltyTransactionService)()
                End If

                Return _loyaltyTransactionService
            End Get
        End Property

        ''' <summary>
        ''' Holds the single balance record that PerformAction passes to AddBenefitPoints. Its
        ''' Reason is included in the error log.
        ''' </summary>
        Private _loyaltyCustomerBalance As LoyaltySchemeCustomerBalanceClass
        ''' <summary>
        ''' LoyaltyCustomerBalance object holding
        ''' the Customer Balance record to be processed
        ''' </summary>
        Public Property LoyaltyCustomerBalance As LoyaltySchemeCustomerBalanceClass
            Get
                Return _loyaltyCustomerBalance
            End Get
            Set(value As BusinessObjects.LoyaltySchemeCustomerBalanceClass)
                _loyaltyCustomerBalance = value
            End Set
        End Property

        ''' <summary>
        ''' Creates a new instance of <see cref="LoyaltyBenefitPointsMessage"/>.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Creates a new instance of <see cref="LoyaltyBenefitPointsMessage"/>.
        ''' </summary>
        Public Sub New(ByVal balance As BusinessObjects.LoyaltySchemeCustomerBalanceClass)
            _loyaltyCustomerBalance = balance
        End Sub

        Public Overrides Function PerformAction() As MessageQueuing.Interfaces.ActionResult
            ' Starts as Success, unlike the Unknown default of the other messages in this folder,
            ' so a call that returns normally reports Success.
            Dim result As MessageQueuing.Interfaces.ActionResult = MessageQueuing.Interfaces.ActionResult.Success
            Try
                LoyaltyTransactionService.AddBenefitPoints(_loyaltyCustomerBalance)
            Catch exc As Exception
                RENVATEC.Utilities.MxLogger.LogError(RENVATEC.Utilities.MxLogger.LogCategory.Loyalty, RENVATEC.Utilities.MxLogger.EventId.QueueService, 0, "Add Benefit Points", Nothing, "Error occurred adding Benefit Points:{0} . Exception: {1}",
                    _loyaltyCustomerBalance.Reason, exc.ToString())
                result = MessageQueuing.Interfaces.ActionResult.Failure
            End Try
            Return result
        End Function
    End Class
End Namespace
