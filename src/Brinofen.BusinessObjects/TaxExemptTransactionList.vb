Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one report row: the summary's ID and date, the customer name, and the gross sales, net
    ''' sales and tax amounts.
    ''' </summary>
    Public Class TaxExemptTransaction

        Public Property TransactionSummaryID As Long
        Public Property TransactionDate As DateTime
        Public Property CustomerName As String
        Public Property GrossSales As Decimal
        Public Property NetSales As Decimal
        Public Property Tax As Decimal

    End Class

    ''' <summary>The tax-exempt report rows of transaction summaries.</summary>
    Public Class TaxExemptTransactionList
        Inherits List(Of TaxExemptTransaction)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Makes a list of exactly one row by copying six fields from the summary. More rows can be
        ''' added through the ordinary List methods.
        ''' </summary>
        Public Sub New(ByVal summary As TransactionSummary)
            Add(New TaxExemptTransaction With {.TransactionSummaryID = summary.TransactionSummaryID, .TransactionDate = summary.TransactionDate, .CustomerName = summary.CustomerName,
                .GrossSales = summary.GrossSales, .NetSales = summary.NetSales, .Tax = summary.Tax})
        End Sub

    End Class

End Namespace
