Namespace Interfaces
    Public Interface IUnitService
        Function GetInventoryUnitForItem(itemID As Long) As String
        Function GetValidUnitsForItem(itemID As Long, itemType As String) As DataSet
        ''' <summary>
        ''' The Double? result can be Nothing rather than a number, so callers must check HasValue
        ''' before using it.
        ''' </summary>
        Function GetConversion(fromUnit As String, toUnit As String) As Double?
        Function GetConvertibleUnitsForItem(itemId As Long) As System.Collections.Generic.IEnumerable(Of BusinessObjects.UnitOfMeasure)
        Function GetConvertibleUnitsForIngredientType(ingredientTypeId As Integer) As System.Collections.Generic.IEnumerable(Of BusinessObjects.UnitOfMeasure)
        ''' <summary>
        ''' Reports success as the Boolean result and writes the converted amount through ByRef
        ''' toQuantity; the optional transaction lets the lookup run inside the caller's open
        ''' SqlTransaction.
        ''' </summary>
        Function ConvertUnit(fromUnit As String, toUnit As String, fromQuantity As Double, ByRef toQuantity As Double, Optional transaction As System.Data.SqlClient.SqlTransaction = Nothing) As Boolean
    End Interface
End Namespace
