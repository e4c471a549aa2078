Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A weekly stocktake row. Alongside the stock value and its inventory and stock movement
    ''' accounts, it also carries the cash variance, register errors and cash clearing fields that
    ''' AccountExportCashVariance has.
    ''' </summary>
    <Serializable()>
    Public Class AccountExportWeeklyStocktake

        Public Property TotalAdjustedStockValue As Decimal
        Public Property eBrandID As Long
        Public Property eCompanyNumber As String
        Public Property eCostCenter As String
        Public Property eCountryCode As String
        Public Property glInventoryAccountNumber As String
        Public Property glStockMovementAccountNumber As String
        Public Property TransactionDate As Date
        Public Property CashVariance As Decimal
        Public Property glRegisterErrorsAccountNumber As String
        Public Property eStateCode As String
        Public Property glCashClearingAccountNumber As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads twelve columns named exactly as the properties, from a record already positioned
        ''' on a row. Each value comes from ReadField and is assigned to the property's own type.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            TotalAdjustedStockValue = ReadField(record, "TotalAdjustedStockValue")
            eBrandID = ReadField(record, "eBrandID")
            eCompanyNumber = ReadField(record, "eCompanyNumber")
            eCostCenter = ReadField(record, "eCostCenter")
            eCountryCode = ReadField(record, "eCountryCode")
            glInventoryAccountNumber = ReadField(record, "glInventoryAccountNumber")
            glStockMovementAccountNumber = ReadField(record, "glStockMovementAccountNumber")
            ' TransactionDate is declared As Date, which is the same type as the DateTime used in
            ' the other export rows.
            TransactionDate = ReadField(record, "TransactionDate")
            CashVariance = ReadField(record, "CashVariance")
            glRegisterErrorsAccountNumber = ReadField(record, "glRegisterErrorsAccountNumber")
            eStateCode = ReadField(record, "eStateCode")
            glCashClearingAccountNumber = ReadField(record, "glCashClearingAccountNumber")
        End Sub
    End Class

End Namespace
