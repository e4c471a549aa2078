Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Reporting

    ''' <summary>
    ''' Holds the totals read from one row: transaction count, gross, tax, net, discounts and
    ''' customer count.
    ''' </summary>
    Public Class DailyReconciliationRS_Trans

        Public Property Transactions As Long
        Public Property GrossSales As Decimal
        Public Property Tax As Decimal
        Public Property NetSales As Decimal
        Public Property Discounts As Decimal
        Public Property CustomerCount As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Each ReadField result is converted implicitly to Long, Decimal or Integer as its
        ''' property needs, so a value that does not convert throws at run time.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            Transactions = ReadField(reader, "Transactions")
            GrossSales = ReadField(reader, "GrossSales")
            Tax = ReadField(reader, "Tax")
            NetSales = ReadField(reader, "NetSales")
            Discounts = ReadField(reader, "Discounts")
            CustomerCount = ReadField(reader, "CustomerCount")
        End Sub

    End Class

End Namespace
