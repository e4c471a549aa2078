Namespace Global.Brinofen.Inventory.BusinessObjects

    ''' <summary>A stock count at a store, as the data assurance checks list them.</summary>
    Public Class StockCountLocation

        Public Property StockCountLocationID As Long
        Public Property StockCountName As String
        Public Property StockCountTypeID As Integer

    End Class

End Namespace
