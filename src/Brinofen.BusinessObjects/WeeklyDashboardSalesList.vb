Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One store's sales for one trading day, with the last-year figure beside it, built from a
    ''' DataTable row by column name.
    ''' </summary>
    Public Class WeeklyDashboardSales

        Public Property WeekEndingDate As DateTime
        Public Property StoreName As String
        Public Property TradingDate As DateTime
        Public Property NetSales As Decimal
        Public Property Customers As Integer
        Public Property LastYearNetSales As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Each property reads the column of its own name; the Nothing passed as the default
        ''' converts to the property type's default, so the dates get DateTime.MinValue, the
        ''' Decimals and Integer get 0, and StoreName stays Nothing.
        ''' </summary>
        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            WeekEndingDate = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "WeekEndingDate", Nothing)
            StoreName = MxDataUtility.TryGetValueFromRow(Of String)(row, "StoreName", Nothing)
            TradingDate = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "TradingDate", Nothing)
            NetSales = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "NetSales", Nothing)
            Customers = MxDataUtility.TryGetValueFromRow(Of Integer)(row, "Customers", Nothing)
            LastYearNetSales = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "LastYearNetSales", Nothing)
        End Sub

    End Class

    Public Class WeeklyDashboardSalesList
        Inherits List(Of WeeklyDashboardSales)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one item per row in the table's row order; an empty table gives an empty list.
        ''' </summary>
        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New WeeklyDashboardSales(row))
            Next
        End Sub

    End Class

End Namespace
