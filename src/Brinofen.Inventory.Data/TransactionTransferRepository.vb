Imports System.Data.SqlClient
Imports Brinofen.Data

Namespace Global.Brinofen.Inventory.Data

    Partial Public Class TransactionTransferRepository
        Implements Brinofen.Inventory.Data.Interfaces.ITransactionTransferRepository

        Public Function CheckTransferExists(ByVal target As BusinessObjects.IValidatable) As Boolean Implements Brinofen.Inventory.Data.Interfaces.ITransactionTransferRepository.CheckTransferExists
            Return CBool(DataUtility.ExecuteScalar("TransactionTransfer_CheckTransferExists", RepositoryMapper.Parameters("target", target)))
        End Function
    End Class

End Namespace
