Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Reporting

    ''' <summary>
    ''' Holds one business day's figures for sales, deposits, cash over and the banked amount, each
    ''' read from a single row.
    ''' </summary>
    Public Class DailyReconciliationRS_Recon

        Public Property BusinessDay As DateTime
        Public Property NetSales As Decimal
        Public Property RegisterSales As Decimal
        Public Property Deposited As Decimal
        Public Property CashOver As Decimal
        Public Property Banked As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the current row, and none of the six figures are derived from one another
        ''' here; each comes straight from its column.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            BusinessDay = ReadField(reader, "BusinessDay")
            NetSales = ReadField(reader, "NetSales")
            RegisterSales = ReadField(reader, "RegisterSales")
            Deposited = ReadField(reader, "Deposited")
            CashOver = ReadField(reader, "CashOver")
            Banked = ReadField(reader, "Banked")
        End Sub

    End Class

End Namespace
