Imports System.Collections.ObjectModel

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>Fulfilment orders, found by their TransactionFulfillmentOrderID.</summary>
    Public Class FulfillmentOrderCollection
        Inherits KeyedCollection(Of Long, FulfillmentOrder)

        ''' <summary>
        ''' KeyedCollection calls this on every Add; adding a second order with an ID already
        ''' present makes Add throw ArgumentException.
        ''' </summary>
        Protected Overrides Function GetKeyForItem(ByVal item As FulfillmentOrder) As Long
            Return item.TransactionFulfillmentOrderID
        End Function

    End Class

End Namespace
