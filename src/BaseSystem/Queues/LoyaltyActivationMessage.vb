' A loyalty activation message built from a transaction summary and loyalty polling data through
' LoyaltyMessageBase; processing it reports success.
Imports Brinofen.Services.Loyalty.Interfaces
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.BusinessObjects
Imports Brinofen.Common

Namespace BaseSystem.Queues
<Serializable()> _
Public Class LoyaltyActivationMessage
    Inherits LoyaltyMessageBase


    ''' <summary>
    ''' Resolved from the IoC container each time it is read, not cached.
    ''' </summary>
    Private ReadOnly Property LoyaltyService As ILoyaltyService
        Get
            Return IoC.Resolve(Of ILoyaltyService)()
        End Get
    End Property
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal summary As TransactionSummary _
                   , ByVal loyaltyInfo As LoyaltyPollingInformation)
        MyBase.New(summary, loyaltyInfo)
    End Sub

    ''' <summary>
    ''' Returns Success without acting on the summary or the loyalty information.
    ''' </summary>
    Public Overrides Function PerformAction() As ActionResult

        Return ActionResult.Success
    End Function
End Class
End Namespace
