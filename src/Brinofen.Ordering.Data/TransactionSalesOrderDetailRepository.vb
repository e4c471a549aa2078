Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.MxCustomisation
Imports Brinofen.Ordering.BusinessObjects
Imports Brinofen.Services.Models
Imports Brinofen.Data
Imports Brinofen.Ordering.Data.Interfaces

Namespace Global.Brinofen.Ordering.Data

    Partial Public Class TransactionSalesOrderDetailRepository
        Implements ITransactionSalesOrderDetailRepository

        Public Function DoesOrderExist(ByVal sReference As String, ByVal entityId As Long, ByVal vendorId As Long) As Boolean Implements ITransactionSalesOrderDetailRepository.DoesOrderExist
            ' The names string lists sReference, entityId and vendorId in the same order as the
            ' values after it. CBool turns the procedure's scalar into the result, so 1 gives True
            ' and 0 gives False.
            Return CBool(DataUtility.ExecuteScalar("TransactionSalesOrderDetail_DoesOrderExist", RepositoryMapper.Parameters("sReference,entityId,vendorId", sReference, entityId, vendorId)))
        End Function
    End Class

End Namespace
