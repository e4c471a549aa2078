Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one recipe usage transaction of an item. It keeps the shared transaction fields and
    ''' adds its first stocktake unit's id and name.
    ''' </summary>
    Public Class ItemRecipeUsage
        Inherits ItemInventoryTransaction

        Public Property StocktakeUnit1ID As Short
        Public Property StockTakeUnit1 As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' The base constructor must run first in VB. It fills the seven shared fields from
            ' this row, and the two lines after it read only this class's columns.
            MyBase.New(reader)
            StocktakeUnit1ID = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "StocktakeUnit1ID", Nothing)
            StockTakeUnit1 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StockTakeUnit1", Nothing)
        End Sub

    End Class

End Namespace
