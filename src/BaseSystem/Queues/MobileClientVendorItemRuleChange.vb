Imports Brinofen.BusinessObjects
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.[Shared].Contracts

Namespace BaseSystem.Queues
    ''' <summary>Tells the mobile clients that vendor item rules changed; the clients read the header and refresh their items.</summary>
    <Serializable()>
    Public Class MobileClientVendorItemRuleChange
        Inherits MobileMessage

        Public Property MobileVendorItemRuleHeader As MobileVendorItemRuleHeader

        Protected Overrides Function GetDataSource() As IList
            Return New List(Of MobileVendorItemRuleHeader) From {MobileVendorItemRuleHeader}
        End Function

        ''' <summary>Nothing is done on the server: the change is for the clients.</summary>
        Public Overrides Function PerformAction(ByVal message As System.Messaging.Message, ByVal taskController As RENVATEC.Utilities.ITaskController) As ActionResult
            Return ActionResult.Success
        End Function
    End Class
End Namespace
