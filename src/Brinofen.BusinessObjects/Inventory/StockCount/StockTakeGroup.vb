Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Inventory.StockCount

    Public Class StockTakeGroup

        Public Property StocktakeGroupID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Takes only StocktakeGroupID from the current row; the caller positions the reader first,
        ''' as StockTakeGroupList does.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            StocktakeGroupID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "StocktakeGroupID", Nothing)
        End Sub

    End Class

End Namespace
