Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Cash
Imports Brinofen.BusinessObjects.Loyalty
Imports Brinofen.Data
Imports Brinofen.QUAREBEX.BusinessObjects

''' <summary>Stored value (gift card) activity polled from the stores.</summary>
Public Class StoredValueService
    Implements Global.Brinofen.StoredValue.Service.Interfaces.IStoredValueService

    ''' <summary>Posts each polled activity (load, redeem) to its card's balance, once: an activity already reconciled is skipped by the procedure.</summary>
    Public Sub ReconcileStoredValueActivity(ByVal pollingInformation As StoredValuePollingInformationList) Implements Global.Brinofen.StoredValue.Service.Interfaces.IStoredValueService.ReconcileStoredValueActivity
        Dim transaction = DataUtility.BeginTransaction()
        Try
            For Each activity In pollingInformation
                StoredValueData.qryMMSStoredValueActivity_Reconcile(activity, transaction)
            Next
            DataUtility.CommitTransaction(transaction)
        Catch
            DataUtility.RollbackTransaction(transaction)
            Throw
        End Try
    End Sub
End Class

''' <summary>On account sales polled from QUAREBEX stores.</summary>
Public Class OnAccountSalesService
    Implements Interfaces.ClientSpecific.QUAREBEX.IOnAccountSalesService

    ''' <summary>Saves the sale's account customer (created when new) and books the sale to its balance.</summary>
    Public Sub SaveCustomer(ByVal onAccountSale As OnAccountSalePolling, ByVal userId As Long) Implements Interfaces.ClientSpecific.QUAREBEX.IOnAccountSalesService.SaveCustomer
        OnAccountSalesData.qryQUAREBEXOnAccountSale_SaveCustomer(onAccountSale, userId)
    End Sub
End Class
