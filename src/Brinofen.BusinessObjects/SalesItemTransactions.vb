Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Sales figures for one department line: total and net sales, the department name, its report
    ''' department name and two quantities.
    ''' </summary>
    Public Class SalesItemTransactions

        Public Property TotalSales As Decimal
        Public Property SalesItemReportDept As String
        Public Property NetSales As Decimal
        Public Property SalesItemDept As String
        ''' <summary>
        ''' ShowQuantity and Quantity come from separate columns. Nothing here derives one from the
        ''' other.
        ''' </summary>
        Public Property ShowQuantity As Decimal
        Public Property Quantity As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Fills all six properties from the current row. SalesItemTransactionsList advances the
        ''' reader before each call.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            TotalSales = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "TotalSales", Nothing)
            SalesItemReportDept = MxDataUtility.TryGetValueFromReader(Of String)(reader, "SalesItemReportDept", Nothing)
            NetSales = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "NetSales", Nothing)
            SalesItemDept = MxDataUtility.TryGetValueFromReader(Of String)(reader, "SalesItemDept", Nothing)
            ShowQuantity = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "ShowQuantity", Nothing)
            Quantity = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Quantity", Nothing)
        End Sub

    End Class

End Namespace
