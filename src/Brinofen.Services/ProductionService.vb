Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

''' <summary>Production orders raised by a fulfillment centre for lines it makes itself.</summary>
Public Class ProductionService

    Public Shared Function GetByFulfillmentOrderID(ByVal transactionFulfillmentOrderId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As List(Of ProductionOrder)
        Dim orders As New List(Of ProductionOrder)
        Using reader As IDataReader = ProductionData.qryMMSTransactionProductionOrder_ListByFulfillmentOrderID_Reader(transactionFulfillmentOrderId, transaction)
            orders.AddRange(Data.RepositoryMapper.ReadList(Of List(Of ProductionOrder))(reader))
        End Using
        Return orders
    End Function

    Public Shared Function UpdateRequiredDate(ByVal transactionProductionOrderId As Long, ByVal requiredDate As Date, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Return ProductionData.qryMMSTransactionProductionOrder_UpdateRequiredDate(transactionProductionOrderId, requiredDate, transaction)
    End Function

    ''' <summary>Raises a production order at the centre for the line's item and quantity; returns its id.</summary>
    Public Shared Function CreateProductionOrderFromFulfillmentOrderDetail(ByVal transactionFulfillmentOrderDetailId As Long, ByVal quantity As Double, ByVal fulfillmentCentre As FulfillmentCentre, ByVal currentUser As BusinessUser, ByVal transaction As SqlTransaction) As Integer
        Return CInt(ProductionData.qryMMSTransactionProductionOrder_InsertFromFulfillmentOrderDetail_Scalar(transactionFulfillmentOrderDetailId, quantity, fulfillmentCentre.EntityID, currentUser.FullName, transaction))
    End Function

    ''' <summary>Marks the production order produced as of applyDate at the store; the made item enters its stock and the ingredients leave it.</summary>
    Public Shared Sub ProcessOrderProduce(ByVal transactionProductionOrderId As Long, ByVal currentUser As BusinessUser, ByVal applyDate As Date, ByVal entityId As Long, ByVal transaction As SqlTransaction)
        ProductionData.qryMMSTransactionProductionOrder_Produce(transactionProductionOrderId, currentUser.FullName, applyDate, entityId, transaction)
    End Sub

End Class
