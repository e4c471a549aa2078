Imports System.Collections.ObjectModel

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>Remittance items, one per bank account, found by AccountsLinkID.</summary>
    Public Class TransactionEntityPaymentSummaryCollection
        Inherits KeyedCollection(Of Long, TransactionEntityPaymentSummary)

        ''' <summary>
        ''' The key is taken when an item is added, so changing AccountsLinkID afterwards leaves the
        ''' old key in place. Adding a second item with the same id throws ArgumentException.
        ''' </summary>
        Protected Overrides Function GetKeyForItem(ByVal item As TransactionEntityPaymentSummary) As Long
            Return item.AccountsLinkID
        End Function

    End Class

End Namespace
