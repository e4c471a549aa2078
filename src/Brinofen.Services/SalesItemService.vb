Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

''' <summary>
''' Sales (menu) items: lookups, saves, costs and the iPOS product updates. The instance members
''' serve Inventory's ISalesItemService.
''' </summary>
Public Class SalesItemService
    Implements Global.Brinofen.Inventory.Services.Interfaces.ISalesItemService

    ''' <summary>
    ''' Reads only the first row the procedure returns and builds the SalesItem while the reader is
    ''' still open; Nothing when there is no row. The Using block disposes the reader even though
    ''' the Return is inside it.
    ''' </summary>
    Public Shared Function GetBySalesItemID_Reader(ByVal salesItemId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As SalesItem
        Using reader As IDataReader = SalesItemData.qryMMSSalesItem_GetByID_Reader(salesItemId, transaction)
            Return If(reader.Read(), New SalesItem(reader), Nothing)
        End Using
    End Function

    ''' <summary>
    ''' Unlike GetBySalesItemID_Reader, the transaction is a required parameter here, so every
    ''' caller must pass one explicitly. As there, only the first row is read, and Nothing means no
    ''' item has that code.
    ''' </summary>
    Public Shared Function GetBySalesItemCode(ByVal salesItemCode As String, ByVal transaction As SqlTransaction) As SalesItem
        Using reader As IDataReader = SalesItemData.qryMMSSalesItem_GetBySalesItemCode_Reader(salesItemCode, transaction)
            Return If(reader.Read(), New SalesItem(reader), Nothing)
        End Using
    End Function

    ''' <summary>As GetBySalesItemCode, reading only the item's own row (no linked data).</summary>
    Public Shared Function GetBySalesItemCodeOptimized(ByVal salesItemCode As String, ByVal transaction As SqlTransaction) As SalesItem
        Using reader As IDataReader = SalesItemData.qryMMSSalesItem_GetBySalesItemCodeOptimized_Reader(salesItemCode, transaction)
            Return If(reader.Read(), New SalesItem(reader), Nothing)
        End Using
    End Function

    ''' <summary>
    ''' SalesItemFactory.CreateSalesItem depends on this: Nothing makes it return Nothing, and a
    ''' value in InventoryLinkID makes it build a linked rather than an unlinked sales item.
    ''' </summary>
    Public Shared Function GetPollingInfo(ByVal salesItemId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As SalesItemPollingInfo
        Using reader As IDataReader = SalesItemData.qryMMSSalesItem_GetPollingInfo_Reader(salesItemId, transaction)
            Return If(reader.Read(), New SalesItemPollingInfo(reader), Nothing)
        End Using
    End Function

    ''' <summary>The department of that name, or Nothing.</summary>
    Public Shared Function GetSalesItemDeptBySalesItemDept(ByVal salesItemDept As String) As SalesItemDepartment
        ' Each call loads the whole department list and scans it in memory, so the lookup costs a
        ' full read every time.
        Dim departments = SalesItemDepartmentService.GetAllSalesItemDepartments()
        If departments Is Nothing Then Return Nothing
        ' Only the first table is searched, and the first row whose name matches ignoring case
        ' wins. For example, "bakery" finds a row named "Bakery", and among names differing only
        ' in case the earliest row is returned.
        For Each row As DataRow In departments.Tables(0).Rows
            If String.Equals(Convert.ToString(row("SalesItemDept")), salesItemDept, StringComparison.OrdinalIgnoreCase) Then
                ' Convert.ToString turns DBNull into text, but CLng, CBool and CInt throw on
                ' DBNull, so the id, ApplyGST and Status columns must hold values.
                Return New SalesItemDepartment With {.SalesItemDeptID = CLng(row("SalesItemDeptID")), .SalesItemDept = Convert.ToString(row("SalesItemDept")),
                    .Description = Convert.ToString(row("Description")), .ApplyGST = CBool(row("ApplyGST")), .SortCode = Convert.ToString(row("SortCode")), .Status = CInt(row("Status"))}
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>The category of that name within the named department, or Nothing.</summary>
    Public Shared Function GetSalesItemCategoryByCategoryDepartment(ByVal categoryName As String, ByVal departmentName As String) As SalesItemCategory
        ' The department is resolved by name first; an unknown department name gives Nothing
        ' before any category is read.
        Dim department = GetSalesItemDeptBySalesItemDept(departmentName)
        If department Is Nothing Then Return Nothing
        ' CInt narrows the Long department id and throws for values outside the Integer range. As
        ' with departments, the first category whose name matches ignoring case is taken.
        Dim category = ItemSalesCategoryService.ListItemSalesCategoryByDepartmentID(CInt(department.SalesItemDeptID)) _
            .FirstOrDefault(Function(c) String.Equals(c.ItemSalesCategory, categoryName, StringComparison.OrdinalIgnoreCase))
        If category Is Nothing Then Return Nothing
        ' CategoryName and ItemSalesCategory both receive the stored category name rather than the
        ' categoryName argument. PosDepartmentCode receives the department's name.
        Return New SalesItemCategory With {.ItemSalesCategoryId = category.ItemSalesCategoryID, .ItemSalesCategory = category.ItemSalesCategory, .CategoryName = category.ItemSalesCategory,
            .SalesItemDeptId = department.SalesItemDeptID, .PosDepartmentCode = department.SalesItemDept}
    End Function

    ''' <summary>
    ''' The new id from the insert is written back onto the passed object, so the caller's object
    ''' and the return value agree. The POS notification follows the write.
    ''' </summary>
    Public Shared Function AddSalesItem(ByVal salesItem As SalesItem, Optional ByVal sendToPos As Boolean = True) As Long
        salesItem.SalesItemID = CLng(SalesItemData.qryMMSSalesItem_Insert_Scalar(salesItem))
        If sendToPos Then SendProductUpdateToIposForAllStoresIfAutoSendToPos()
        Return salesItem.SalesItemID
    End Function

    ''' <summary>
    ''' Same as UpdateSalesItemWithTransaction with no transaction.
    ''' </summary>
    Public Shared Function UpdateSalesItem(ByVal salesItem As SalesItem, Optional ByVal sendToPos As Boolean = True) As Integer
        Return UpdateSalesItemWithTransaction(salesItem, Nothing, sendToPos)
    End Function

    ''' <summary>
    ''' Returns the update's result. The product update is sent whenever sendToPos is set, whether
    ''' or not a row was updated.
    ''' </summary>
    Public Shared Function UpdateSalesItemWithTransaction(ByVal salesItem As SalesItem, ByVal transaction As SqlTransaction, Optional ByVal sendToPos As Boolean = True) As Integer
        Dim result = SalesItemData.qryMMSSalesItem_Update(salesItem, transaction)
        If sendToPos Then SendProductUpdateToIposForAllStoresIfAutoSendToPos()
        Return result
    End Function

    ''' <summary>The sales unit cost of each item of the combo (qryItemPricesList_ByItemID).</summary>
    Public Shared Function GetSalesUnitCostByCombo(ByVal comboId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
        ' The result table is named "table0", and Nothing is passed as the third argument.
        Return SalesItemComboData.qryItemPricesList_ByItemID(comboId, "table0", Nothing, transaction)
    End Function

    ''' <summary>Writes the combo's cost (qryMMSCombo_UpdateCost).</summary>
    Public Shared Function UpdateCostFromItem(ByVal comboId As Long, ByVal totalCost As Double, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Return SalesItemComboData.qryMMSCombo_UpdateCost(comboId, totalCost, transaction)
    End Function

    Public Shared Function UpdateCostFromRecipe(ByVal salesItemId As Long, ByVal foodCost As Double, ByVal wasteCost As Double, ByVal labourCost As Double, ByVal packagingCost As Double, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Return SalesItemData.qryMMSSalesItem_UpdateCostFromRecipe(salesItemId, foodCost, wasteCost, labourCost, packagingCost, transaction)
    End Function

    ''' <summary>Asks the store's iPOS to fetch the products (SessionService checks it is an iPOS store that takes product updates).</summary>
    Public Shared Sub SendProductUpdateToIPosByEntityId(ByVal entityId As Long)
        ' CInt narrows the entity id and throws outside the Integer range. The command is passed
        ' as the name of the enum member.
        SessionService.SendPosCommand(CInt(entityId), SessionService.IposCommandType.iPOSProductUpdate.ToString, 0)
    End Sub

    ''' <summary>
    ''' Lists the entities whose POS type has the IPos value and sends one command to each, in
    ''' order. An exception from one store stops the loop, so later stores get no command. A Nothing
    ''' list sends nothing.
    ''' </summary>
    Public Shared Sub SendProductUpdateToIposForAllStoresIfAutoSendToPos()
        Dim stores = PollConfigurationService.ListEntitiesByPosID(CInt(Brinofen.Core.BusinessObjects.PosType.IPos))
        If stores Is Nothing Then Return
        For Each store As Entity In stores
            SendProductUpdateToIPosByEntityId(store.EntityID)
        Next
    End Sub

    ''' <summary>
    ''' This instance member returns Inventory's SalesItem type, mapped by RepositoryMapper, not the
    ''' Brinofen.BusinessObjects SalesItem returned by the shared lookups. It runs without a
    ''' transaction.
    ''' </summary>
    Public Function GetById(ByVal salesItemId As Long) As Global.Brinofen.Inventory.BusinessObjects.SalesItem Implements Global.Brinofen.Inventory.Services.Interfaces.ISalesItemService.GetById
        Using reader As IDataReader = SalesItemData.qryMMSSalesItem_GetByID_Reader(salesItemId, Nothing)
            Return Data.RepositoryMapper.ReadObject(Of Global.Brinofen.Inventory.BusinessObjects.SalesItem)(reader)
        End Using
    End Function

    ''' <summary>
    ''' Writes through qryMMSSalesItem_UpdateDetails rather than qryMMSSalesItem_Update. It sends no
    ''' POS product update and uses no transaction.
    ''' </summary>
    Public Sub Save(ByVal salesItem As Global.Brinofen.Inventory.BusinessObjects.SalesItem) Implements Global.Brinofen.Inventory.Services.Interfaces.ISalesItemService.Save
        SalesItemData.qryMMSSalesItem_UpdateDetails(salesItem, Nothing)
    End Sub

End Class
