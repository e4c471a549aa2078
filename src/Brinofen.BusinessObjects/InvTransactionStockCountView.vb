Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A stock count at a count location, as listed when its variance exceeds the tolerance.</summary>
    Public Class InvTransactionStockCountView

        Public Property StockCountLocationID As Long
        Public Property StockCountName As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            StockCountLocationID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "StockCountLocationID", Nothing)
            StockCountName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StockCountName", Nothing)
        End Sub

    End Class

End Namespace
