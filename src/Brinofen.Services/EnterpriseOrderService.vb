Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

''' <summary>Enterprise orders: one master order from a vendor for many stores and items.</summary>
Public Class EnterpriseOrderService

    ''' <summary>
    ''' Creates (orderId 0) or updates the master order for the comma lists of items and stores,
    ''' with a detail line per store and item; orderIdOut receives its id (0 when none was made).
    ''' </summary>
    Public Shared Sub InsertOrUpdateOrder(ByVal orderId As Integer, ByVal vendorId As Long, ByVal itemIds As String, ByVal entityIds As String, ByVal orderReference As String,
                                          ByVal isSubmitted As Boolean, ByVal isCancelled As Boolean, ByRef orderIdOut As Integer, ByVal transaction As SqlTransaction)
        Dim id = EnterpriseOrderData.qryMMSEnterpriseOrder_InsertOrUpdate_Scalar(orderId, vendorId, itemIds, entityIds, orderReference, isSubmitted, isCancelled, transaction)
        orderIdOut = If(id Is Nothing OrElse IsDBNull(id), 0, CInt(id))
    End Sub

    Public Shared Function UpdateEnterpriseOrder(ByVal orderId As Integer, ByVal isSubmitted As Boolean, ByVal isCancelled As Boolean, ByVal deliveryDate As Date?, ByVal cutoffTime As Date?, ByVal submittedBy As String, ByVal transaction As SqlTransaction) As Integer
        Return EnterpriseOrderData.qryMMSEnterpriseOrder_Update(orderId, isSubmitted, isCancelled, deliveryDate, cutoffTime, submittedBy, transaction)
    End Function

    Public Shared Function ListEnterpriseOrderDetail(ByVal orderId As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As EnterpriseOrderDetailList
        Using reader As IDataReader = EnterpriseOrderData.qryMMSEnterpriseOrderDetail_ListByOrderID_Reader(orderId, transaction)
            Return New EnterpriseOrderDetailList(reader)
        End Using
    End Function

    Public Shared Function UpdateEnterpriseOrderDetails(ByVal detail As EnterpriseOrderDetail, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Return EnterpriseOrderData.qryMMSEnterpriseOrderDetail_Update(detail, transaction)
    End Function

    ''' <summary>The orders with the reference (vendorId 0: of any vendor).</summary>
    Public Shared Function ListEnterpriseOrderByReference(ByVal orderReference As String, ByVal vendorId As Long) As DataSet
        Return EnterpriseOrderData.qryMMSEnterpriseOrder_ListByReference(orderReference, vendorId)
    End Function

End Class
