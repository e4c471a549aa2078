Imports System.Data.SqlClient
Imports Brinofen.Services.Inventory.Data.Interfaces

Namespace Global.Brinofen.Data

    Partial Public Class TransactionTransferRepository
        Implements ITransactionTransferRepository

        Public Function CheckTransferExists(ByVal target As BusinessObjects.IValidatable) As Boolean Implements ITransactionTransferRepository.CheckTransferExists
            ' CBool turns the scalar into the answer: a nonzero number gives True, zero gives
            ' False, and a Nothing result also gives False.
            Return CBool(DataUtility.ExecuteScalar("TransactionTransfer_CheckTransferExists", RepositoryMapper.Parameters("target", target)))
        End Function
    End Class

End Namespace
