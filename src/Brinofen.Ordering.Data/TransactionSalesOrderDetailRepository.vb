Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.MxCustomisation
Imports Brinofen.Ordering.BusinessObjects
Imports Brinofen.Data

Namespace Global.Brinofen.Ordering.Data

    Partial Public Class TransactionSalesOrderDetailRepository
        Implements Brinofen.Ordering.Data.Interfaces.ITransactionSalesOrderDetailRepository

        Public Function DoesOrderExist(ByVal sReference As String, ByVal entityId As Long, ByVal vendorId As Long) As Boolean Implements Brinofen.Ordering.Data.Interfaces.ITransactionSalesOrderDetailRepository.DoesOrderExist
            Return CBool(DataUtility.ExecuteScalar("TransactionSalesOrderDetail_DoesOrderExist", RepositoryMapper.Parameters("sReference,entityId,vendorId", sReference, entityId, vendorId)))
        End Function
    End Class

End Namespace
