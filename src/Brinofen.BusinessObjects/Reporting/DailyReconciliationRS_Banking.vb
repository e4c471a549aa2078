Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Reporting

    ''' <summary>A store's banking of one type for a business day (report 8).</summary>
    Public Class DailyReconciliationRS_Banking
        Public Property BankingID As Long
        Public Property ExpectedDepositTotal As Decimal
        Public Property ActualDepositTotal As Decimal
        ''' <summary>
        ''' Variance is taken from the row rather than computed here, so changing
        ''' ExpectedDepositTotal or ActualDepositTotal afterwards does not update it.
        ''' </summary>
        Public Property Variance As Decimal
        Public Property Deposits As Long
        Public Property AmountDeposited As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the reader's current row without advancing it, so the caller must position the
        ''' reader first; each value is converted to its property's type.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            BankingID = ReadField(reader, "BankingID")
            ExpectedDepositTotal = ReadField(reader, "ExpectedDepositTotal")
            ActualDepositTotal = ReadField(reader, "ActualDepositTotal")
            Variance = ReadField(reader, "Variance")
            Deposits = ReadField(reader, "Deposits")
            AmountDeposited = ReadField(reader, "AmountDeposited")
        End Sub

    End Class

End Namespace
