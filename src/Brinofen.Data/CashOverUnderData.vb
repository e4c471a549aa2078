Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Holds no state; its only member is shared.
    ''' </summary>
    Public Class CashOverUnderData

        ''' <summary>
        ''' Sends the entity, the old transaction date, the old amount (a Double, so float), and the
        ''' user's name and comment, then returns the Integer from DataUtility.ExecuteNonQuery. A
        ''' Nothing comment is not sent as SQL NULL unless DBNull.Value is passed.
        ''' </summary>
        Public Shared Function qryRENVATECCashOverUnder_Adjust(
            ByVal entityId As Integer,
            ByVal oldTransactionDate As Date,
            ByVal oldAmount As Double,
            ByVal userName As String,
            ByVal comment As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECCashOverUnder_Adjust", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@oldTransactionDate", oldTransactionDate),
                New SqlParameter("@oldAmount", oldAmount),
                New SqlParameter("@userName", userName),
                New SqlParameter("@comment", comment)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
