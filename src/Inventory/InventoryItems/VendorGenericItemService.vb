Imports System.Data.SqlClient
Imports Brinofen.Data
Imports Brinofen.BusinessObjects.Inventory.InventoryItems

Namespace Inventory.InventoryItems
#Region " Class " 

    ''' <summary>
    ''' Shared wrappers over VendorGenericItemData. Every call goes through the "Service Policy"
    ''' exception policy. A swallowed exception leaves the default return value in place: Nothing
    ''' for lists, -1 for actions.
    ''' </summary>
    Public Class VendorGenericItemService

#Region " Selects "

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''   Gets a list of generic items that can be used to substitute the given item.
        '''   For example, if a 15 ounce can of tomatoes is out of stock, we'd like to
        '''   order another 15 ounce can of tomatoes. This method returns a
        '''   VendorGenericItemList object that contains a list of generic items that
        '''   can be substituted for the given item (tomatoes). For a generic item
        '''   (vendorGenericItemId = -1), the list that is returned contains all concrete
        '''   items that have been assigned to the generic (-1) item. For a concrete item,
        '''   the generic item of tomatoes is returned. Therefore, the list returned from
        '''   this method should be used as a lookup for substitute items only.
        ''' </summary>
        ''' <param name="vendorItemId">The vendorItemId to search for.</param>
        ''' <returns>VendorGenericItemList containing the substitute generic items.</returns>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        Public Shared Function GetVendorGenericItemByConcreteItem(ByVal vendorItemId As Long) As VendorGenericItemList

            Dim list As VendorGenericItemList = Nothing

            Try

                ' This call passes the concrete item id. The ListByGeneric query below takes the
                ' generic id instead. Both build the same list type, so callers must know which
                ' lookup produced a list.
                Using reader As IDataReader = Brinofen.Data.VendorGenericItemData.qryRENVATECVendorGenericItem_List_Reader(vendorItemId, Nothing)
                    ' The list must consume the reader here, because the reader is disposed when
                    ' the Using block ends.
                    list = New VendorGenericItemList(reader)
                End Using

            Catch ex As System.Exception
                If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return list

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''   Gets all concrete items that are associated with the generic item.
        ''' </summary>
        ''' <param name="vendorGenericItemId">The vendorGenericItemId to search for.</param>
        ''' <returns>VendorGenericItemList containing the concrete items.</returns>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        Public Shared Function GetVendorGenericItemByGenericItem(ByVal vendorGenericItemId As Long) As VendorGenericItemList

            Dim list As VendorGenericItemList = Nothing

            Try

                ' The same Using rule applies here: VendorGenericItemList must read all rows
                ' before the reader is disposed.
                Using reader As IDataReader = Brinofen.Data.VendorGenericItemData.qryRENVATECVendorGenericItem_ListByGeneric_Reader(vendorGenericItemId, Nothing)
                    list = New VendorGenericItemList(reader)
                End Using

            Catch ex As System.Exception
                If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return list

        End Function

#End Region

#Region " Actions "

#Region " Insert "

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''   Inserts a vendorGenericItem
        ''' </summary>
        ''' <param name="vendorGenericItem">The vendorGenericItem to insert.</param>
        ''' <returns>The number of rows affected by the insert action.</returns>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        Public Shared Function InsertVendorGenericItem(ByVal vendorGenericItem As VendorGenericItem) As Integer
            ' Stays -1 when the policy swallows an exception, which keeps it distinct from 0 rows
            ' affected.
            Dim ret As Integer = -1

            Try

                ' Only VendorItemId and GenericVendorItemId come from the argument. The trailing
                ' arguments are fixed, so other properties of vendorGenericItem are ignored. A
                ' Nothing argument raises NullReferenceException inside the Try and goes through
                ' the policy like any data error.
                ret = Brinofen.Data.VendorGenericItemData.qryRENVATECVendorGenericItem_Insert(vendorGenericItem.VendorItemId, vendorGenericItem.GenericVendorItemId, Nothing, 0, False)

            Catch ex As System.Exception
                If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            Return ret
        End Function

#End Region

#Region " Delete "

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''   Deletes a vendorGenericItem
        ''' </summary>
        ''' <param name="vendorGenericItem">The vendorGenericItem to delete.</param>
        ''' <returns>The number of rows affected by the delete action.</returns>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        Public Shared Function DeleteVendorGenericItem(ByVal vendorGenericItem As VendorGenericItem) As Integer
            Dim ret As Integer = -1

            Try

                ' Only the same id pair sent on insert is sent here. A Nothing argument fails the
                ' same way as on insert.
                ret = Brinofen.Data.VendorGenericItemData.qryRENVATECVendorGenericItem_Delete(vendorGenericItem.VendorItemId, vendorGenericItem.GenericVendorItemId, Nothing, 0, False)

            Catch ex As System.Exception
                If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            Return ret
        End Function

#End Region
#End Region

    End Class
#End Region

End Namespace
