' Wraps VendorEntityData routines for standard order detail rows. The two insert variants report
' success as a Boolean. Delete and update return the data call's integer, or -1 after a swallowed
' error. The two list methods build a VendorEntityStandardOrderDetailList from an open data
' reader. Every method sends failures through the "Service Policy" exception handler.
Imports System.Data.SqlClient
Imports Brinofen.Data
Imports Brinofen.BusinessObjects.Inventory.Ordering
Imports Brinofen.BusinessObjects
Imports MMS.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class VendorEntityStandardOrderDetailService
    ''' <summary>
    ''' Insert standard order detail new item
    ''' </summary>
    Public Shared Function InsertStandarItem(ByVal vendorEntityStandarOrderID As Long, ByVal vendorID As Long, ByVal entityID As Long, ByVal itemID As Long, ByVal standarOrderQty As Double, ByVal sortOrder As Integer) As Boolean
        Dim affectedRecord As Integer
        affectedRecord = -1
        Try
            affectedRecord = VendorEntityData.qryMMSVendorEntityStandardOrderDetail_Insert( _
                vendorEntityStandarOrderID, vendorID, entityID, _
                itemID, standarOrderQty, sortOrder, Nothing, 0, False)
            ' Any positive result from the insert counts as success; 0 or a negative value returns
            ' False.
            If affectedRecord > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' If the policy swallows the exception, execution leaves the Try and reaches End
            ' Function with no Return, so Visual Basic returns the default False.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function
    Public Shared Function InsertStandardVendorEntityItem(ByVal vendorEntityStandarOrderID As Long, ByVal vendorID As Long, ByVal entityID As Long, ByVal itemID As Long, ByVal standarOrderQty As Double, ByVal sortOrder As Integer) As Boolean
        Dim affectedRecord As Integer
        affectedRecord = -1
        Try
            ' Same success rule as InsertStandarItem, but the row goes through the
            ' VendorEntityItemInsert routine with the same six values.
            affectedRecord = VendorEntityData. _
                qryMMSVendorEntityStandardOrderDetail_VendorEntityItemInsert(vendorEntityStandarOrderID, vendorID, entityID, itemID, standarOrderQty, sortOrder, Nothing, 0, False)
            If affectedRecord > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function
    Public Shared Function DeleteVendorEntityStandardOrderDetail(ByVal vendorEntityStandardOrderDetailID As Long) As Integer
        ' -1 remains only when the delete threw and the policy swallowed the error.
        Dim affectedRecord As Integer = -1
        Try
            affectedRecord = VendorEntityData.qryMMSVendorEntityStandardOrderDetail_Delete(vendorEntityStandardOrderDetailID, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return affectedRecord
    End Function
    ''' <summary>
    ''' Get VendorEntityStandardOrderDetailList filtered by VendorEntityStandardOrderID
    ''' </summary>
    Public Shared Function ListVendorEntityStandardOrderDetailByVendorEntityStandardOrderID(ByVal vendorEntityStandardOrderID As Long) As VendorEntityStandardOrderDetailList
        Dim vendorEntityStandardOrderDetailList As VendorEntityStandardOrderDetailList = Nothing
        Try
            Using reader As IDataReader = VendorEntityData.qryMMSVendorEntityStandardOrderDetail_ListByVendorEntityStandardOrderID_Reader(vendorEntityStandardOrderID, Nothing)
                ' The list is built from the reader while it is still open, because the Using
                ' block closes the reader immediately afterwards.
                vendorEntityStandardOrderDetailList = New VendorEntityStandardOrderDetailList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' Returns Nothing, not an empty list, when a swallowed error stopped the reader or the
        ' list from being created.
        Return vendorEntityStandardOrderDetailList
    End Function
    ''' <summary>
    ''' Get VendorEntityStandardOrderDetail and VendorEntityItem INFO
    ''' </summary>
    Public Shared Function ListVendorEntityStandardOrderDetailVendorEntityItemByVendorEntityStandardOrderID(ByVal vendorEntityStandardOrderID As Long) As VendorEntityStandardOrderDetailList
        Dim vendorEntityStandardOrderDetailList As VendorEntityStandardOrderDetailList = Nothing
        Try
            ' Same pattern as the method above, but the reader comes from the query that also
            ' covers VendorEntityItem data.
            Using reader As IDataReader = VendorEntityData.qryMMSVendorEntityStandardOrderDetailVendorEntityItem_ListByVendorEntityStandardOrderID_Reader(vendorEntityStandardOrderID, Nothing)
                vendorEntityStandardOrderDetailList = New VendorEntityStandardOrderDetailList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return vendorEntityStandardOrderDetailList
    End Function
    ''' <summary>
    ''' Update Standard Order Detail Quantity And SortOrder
    ''' </summary>
    Public Shared Function UpdateVendorEntityStandardOrderDetail(ByVal vendorEntityStandardOrderDetailID As Long, ByVal newQuantity As Double, ByVal newSortOrder As Integer) As Integer
        Dim affectedRecord As Integer = -1
        Try
            ' Only the new quantity and sort order are sent for the given detail ID; -1 remains if
            ' the update threw and the error was swallowed.
            affectedRecord = VendorEntityData.qryMMSVendorEntityStandardOrderDetail_Update(vendorEntityStandardOrderDetailID, newQuantity, newSortOrder, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return affectedRecord
    End Function

End Class
