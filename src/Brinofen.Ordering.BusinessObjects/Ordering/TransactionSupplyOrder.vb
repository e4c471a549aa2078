Imports MMS.Utilities

Namespace Global.Brinofen.Ordering.BusinessObjects.Ordering

    ''' <summary>
    ''' The stored status texts "Received" and "Invoiced" differ from the names Receive and Invoice;
    ''' the Status property maps them.
    ''' </summary>
    Public Enum SupplyOrderStatus
        Open
        Hold
        Receive
        Invoice
        Closed
        Cancelled
    End Enum

    ''' <summary>A supply order header as the Ordering services hand it out: its status as an enum, an optional required date and the linked sales order.</summary>
    Public Class TransactionSupplyOrder
        Inherits Brinofen.BusinessObjects.TransactionSupplyOrder

        ''' <summary>
        ''' Copies each key/value of the base order's Items into this object's Items, overwriting
        ''' any entry with the same key, so base properties backed by Items read the same values.
        ''' </summary>
        Public Sub New(ByVal order As Brinofen.BusinessObjects.TransactionSupplyOrder)
            For Each item In order.Items
                Items(item.Key) = item.Value
            Next
        End Sub

        Public ReadOnly Property Status As Global.Brinofen.Ordering.BusinessObjects.Ordering.SupplyOrderStatus
            Get
                ' Maps "Received" to Receive and "Invoiced" to Invoice. Any other text goes
                ' through a case-sensitive Enum.Parse: "Hold" gives Hold, while text that matches
                ' no name, or Nothing, throws.
                Select Case sStatus
                    Case "Received"
                        Return Global.Brinofen.Ordering.BusinessObjects.Ordering.SupplyOrderStatus.Receive
                    Case "Invoiced"
                        Return Global.Brinofen.Ordering.BusinessObjects.Ordering.SupplyOrderStatus.Invoice
                    Case Else
                        Return [Enum].Parse(GetType(Global.Brinofen.Ordering.BusinessObjects.Ordering.SupplyOrderStatus), sStatus)
                End Select
            End Get
        End Property

        Public Shadows ReadOnly Property iRequired_dt As DateTime?
            Get
                ' Shadows the base member and passes a Nothing DateTime? as the fallback value, so
                ' a missing "iRequired_dt" entry does not turn into a real date.
                Return MxDataUtility.TryGetValueFromDictionary(Items, "iRequired_dt", CType(Nothing, DateTime?))
            End Get
        End Property

        Public ReadOnly Property SalesOrder As Brinofen.BusinessObjects.TransactionSalesOrder
            Get
                ' Builds a new stub on each read with only Id set from TransactionSalesOrderID. No
                ' other sales-order data is loaded, and two reads give different instances.
                Return New Brinofen.BusinessObjects.TransactionSalesOrder With {.Id = TransactionSalesOrderID}
            End Get
        End Property

    End Class

End Namespace
