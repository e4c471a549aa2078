Imports System.Collections.ObjectModel

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>Fulfilment order lines, found by their TransactionFulfillmentOrderDetailID.</summary>
    Public Class FulfillmentOrderDetailCollection
        Inherits KeyedCollection(Of Long, FulfillmentOrderDetail)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Adds one line per row; a repeated detail ID makes Add throw ArgumentException,
            ' keeping the lines added before it.
            While reader.Read()
                Add(New FulfillmentOrderDetail(reader))
            End While
        End Sub

        ''' <summary>
        ''' With a Long key, passing an Integer to the indexer picks the positional overload, so
        ''' pass a Long to look up a line by its ID.
        ''' </summary>
        Protected Overrides Function GetKeyForItem(ByVal item As FulfillmentOrderDetail) As Long
            Return item.TransactionFulfillmentOrderDetailID
        End Function

    End Class

End Namespace
