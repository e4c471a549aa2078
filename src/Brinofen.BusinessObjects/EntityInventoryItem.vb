Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class EntityInventoryItem

        Public Property StocktakeUnit1ID As Short
        Public Property StockTakeUnit1 As Brinofen.BusinessObjects.UnitOfMeasure

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            StocktakeUnit1ID = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "StocktakeUnit1ID", Nothing)
        End Sub

    End Class

End Namespace
