' Exposes the unit conversion operations through the IUnitService interface so callers can depend
' on the interface instead of the shared methods. Every member except one delegates to UnitService
' and inherits its caching and exception-policy behaviour. The inventory unit lookup uses the item
' repository passed to the constructor.
Option Strict On
Option Explicit On
Imports Brinofen.BusinessObjects
Imports System.Data.SqlClient
Imports Brinofen.Services.Interfaces
Imports StructureMap
Imports Brinofen.Inventory.BusinessObjects

Public Class UnitServiceWrapper
    Implements IUnitService
    Private _itemRepository As Inventory.Data.Interfaces.IItemRepository

    ''' <summary>
    ''' The repository is used only by GetInventoryUnitForItem.
    ''' </summary>
    Public Sub New(itemRepository As Inventory.Data.Interfaces.IItemRepository)
        Me._itemRepository = itemRepository
    End Sub

    Public Function GetInventoryUnitForItem(itemID As Long) As String Implements Interfaces.IUnitService.GetInventoryUnitForItem
        ' Reads InventoryUnit straight from the item the repository returns. A missing item is not
        ' checked for here.
        Return Me._itemRepository.GetItemByItemID(itemID).InventoryUnit
    End Function

    Function GetValidUnitsForItem(itemID As Long, itemType As String) As DataSet Implements Interfaces.IUnitService.GetValidUnitsForItem
        Return UnitService.GetValidUnitsForItem(itemID, itemType)
    End Function

    Public Function GetConversion(fromUnit As String, toUnit As String) As Double? Implements Interfaces.IUnitService.GetConversion
        ' Calls without a transaction, so a cache miss queries outside any open transaction.
        Return UnitService.GetConversion(fromUnit, toUnit)
    End Function

    Public Function GetConvertibleUnitsForItem(itemId As Long) As System.Collections.Generic.IEnumerable(Of BusinessObjects.UnitOfMeasure) Implements Interfaces.IUnitService.GetConvertibleUnitsForItem
        Return UnitService.GetConvertibleUnitsForItem(itemId)
    End Function

    Public Function GetConvertibleUnitsForIngredientType(ingredientTypeId As Integer) As System.Collections.Generic.IEnumerable(Of BusinessObjects.UnitOfMeasure) Implements Interfaces.IUnitService.GetConvertibleUnitsForIngredientType
        Return UnitService.GetConvertibleUnitsForIngredientType(ingredientTypeId)
    End Function

    Public Function ConvertUnit(fromUnit As String, toUnit As String, fromQuantity As Double, ByRef toQuantity As Double, Optional transaction As System.Data.SqlClient.SqlTransaction = Nothing) As Boolean Implements Interfaces.IUnitService.ConvertUnit
        ' toQuantity is passed ByRef through to UnitService.ConvertUnit, so the caller gets its
        ' value, or 0 when the method returns False.
        Return UnitService.ConvertUnit(fromUnit, toUnit, fromQuantity, toQuantity, transaction)
    End Function
End Class
