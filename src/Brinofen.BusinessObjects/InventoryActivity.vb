Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One inventory transaction: its type, time, quantity and cost, with the first stocktake
    ''' unit's ID and name.
    ''' </summary>
    Public Class InventoryActivity

        Public Property StocktakeUnit1ID As Short
        Public Property StockTakeUnit1 As String
        Public Property ActivityType As String
        Public Property TransactionTime As DateTime
        Public Property Quantity As Double
        Public Property Cost As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Maps the reader's current row column by column, so the reader must already be on a row;
        ''' InventoryActivityList calls Read before each construction.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            StocktakeUnit1ID = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "StocktakeUnit1ID", Nothing)
            StockTakeUnit1 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StockTakeUnit1", Nothing)
            ActivityType = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ActivityType", Nothing)
            TransactionTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "TransactionTime", Nothing)
            ' Quantity is a Double and Cost a Decimal, so the cost keeps its exact decimal places
            ' while the quantity may carry binary rounding.
            Quantity = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "Quantity", Nothing)
            Cost = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Cost", Nothing)
        End Sub

    End Class

End Namespace
