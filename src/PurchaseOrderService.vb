Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Public Class PurchaseOrderService

    Public Shared Function SelectDetailsBrief(ByVal transactionSupplyOrderID As Long) As DataSet
        '''------------------------------------------------------------------------------
        ''' <summary>
        ''' Get the PurchaseOrder details DataSet for the supply order passed in.
        ''' </summary>
        ''' <param name="transactionSupplyOrderID">Identifies the supply order to retrieve.</param>
        ''' <returns>The PurchaseOrder DataSet.</returns>
        ''' <remarks>
        ''' <para>
        ''' Dependencies:
        ''' <list type="bullet">
        ''' <item>Brinofen.Data.PurchaseOrderData</item>
        ''' </list>
        ''' </para>
        ''' </remarks>
        '''------------------------------------------------------------------------------
        Dim result As DataSet = Nothing
        Dim newData As DataSet = Nothing

        Try
            ' The result table is named "tbPurchaseOrder", so callers read the rows under that
            ' name.
            newData = PurchaseOrderData.qryRENVATECPurchaseOrder_SelectPurchaseOrderDetailsBrief(transactionSupplyOrderID, "tbPurchaseOrder", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' A swallowed error leaves newData as Nothing, so the result is also Nothing.
        If ServicesUtility.DataSetValid(newData) Then
            result = newData
        End If

        Return result

    End Function

    ''' <summary>
    ''' With no transaction given, the read runs outside any open transaction.
    ''' </summary>
    Public Overloads Shared Function SelectByOrderNumber(ByVal orderNumber As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As PurchaseOrder
        '''------------------------------------------------------------------------------
        ''' <summary>
        ''' 	Get the PurchaseOrder Object based on the order number passed in.
        ''' </summary>
        ''' <returns>The PurchaseOrder object.</returns>
        ''' <remarks>
        ''' 	<para>
        ''' 	Dependencies:
        ''' 	<list type="bullet">
        ''' 	<item>Brinofen.Data.InvoiceReconciliationData</item>
        ''' 	</list>
        ''' 	</para>
        ''' </remarks>
        '''------------------------------------------------------------------------------
        Dim PurchaseOrder As PurchaseOrder = Nothing
        Try
            ' Using disposes the reader even if the PurchaseOrder constructor throws while reading
            ' the row.
            Using reader As System.Data.IDataReader = InvoiceReconciliationData.qryRENVATECInvoiceReconciliation_SelectPurchaseOrderByOrderNum_Reader(orderNumber, transaction)
                ' Only the first row is read. Any further rows are ignored, and no row at all
                ' gives Nothing.
                If reader.Read Then
                    PurchaseOrder = New PurchaseOrder(reader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return PurchaseOrder
    End Function

End Class
