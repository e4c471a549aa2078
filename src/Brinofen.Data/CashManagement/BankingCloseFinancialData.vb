Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.CashManagement

    ''' <summary>
    ''' Shared wrappers for the qryRENVATECBankingCloseFinancial procedures. Each returns the
    ''' Integer from DataUtility.ExecuteNonQuery unchanged and forwards the optional transaction and
    ''' timeout.
    ''' </summary>
    Public Class BankingCloseFinancialData

        ''' <summary>
        ''' InsertAmounts and UpdateAmounts take the same six values, with the same names and types;
        ''' only the procedure differs, so a caller switching between them passes identical
        ''' arguments.
        ''' </summary>
        Public Shared Function qryRENVATECBankingCloseFinancial_InsertAmounts(
            ByVal bankingCloseID As Long,
            ByVal financialTypeEnum As Integer,
            ByVal entityID As Long,
            ByVal openDate As Date,
            ByVal closeDate As Date,
            ByVal businessDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' The Integer financialTypeEnum is sent as int and the Date values as datetime, so a
            ' Date with no time part, such as a businessDay at midnight, reaches the procedure
            ' with a 00:00 time.
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingCloseFinancial_InsertAmounts", {
                New SqlParameter("@bankingCloseID", bankingCloseID),
                New SqlParameter("@financialTypeEnum", financialTypeEnum),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@openDate", openDate),
                New SqlParameter("@closeDate", closeDate),
                New SqlParameter("@businessDay", businessDay)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Sets one group's amount. The Short financialGroupID is sent as smallint, and for the
        ''' Decimal amount SqlParameter infers precision and scale from the value, so 125.50 goes as
        ''' a decimal with scale 2.
        ''' </summary>
        Public Shared Function qryRENVATECBankingCloseFinancial_UpdateAmount(
            ByVal bankingCloseID As Long,
            ByVal financialGroupID As Short,
            ByVal amount As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingCloseFinancial_UpdateAmount", {
                New SqlParameter("@bankingCloseID", bankingCloseID),
                New SqlParameter("@financialGroupID", financialGroupID),
                New SqlParameter("@amount", amount)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Its argument list matches qryRENVATECBankingCloseFinancial_InsertAmounts; keep the two
        ''' in step when the procedures gain a parameter.
        ''' </summary>
        Public Shared Function qryRENVATECBankingCloseFinancial_UpdateAmounts(
            ByVal bankingCloseID As Long,
            ByVal financialTypeEnum As Integer,
            ByVal entityID As Long,
            ByVal openDate As Date,
            ByVal closeDate As Date,
            ByVal businessDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingCloseFinancial_UpdateAmounts", {
                New SqlParameter("@bankingCloseID", bankingCloseID),
                New SqlParameter("@financialTypeEnum", financialTypeEnum),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@openDate", openDate),
                New SqlParameter("@closeDate", closeDate),
                New SqlParameter("@businessDay", businessDay)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Same as UpdateAmounts but without openDate and closeDate, so apart from the banking
        ''' close, financial type and entity, the business day is the only date the procedure
        ''' receives.
        ''' </summary>
        Public Shared Function qryRENVATECBankingCloseFinancial_UpdateAmountsByBusinessDay(
            ByVal bankingCloseID As Long,
            ByVal financialTypeEnum As Integer,
            ByVal entityID As Long,
            ByVal businessDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingCloseFinancial_UpdateAmountsByBusinessDay", {
                New SqlParameter("@bankingCloseID", bankingCloseID),
                New SqlParameter("@financialTypeEnum", financialTypeEnum),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@businessDay", businessDay)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
