Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Records register confirmations against a banking float count and lists them back by that
    ''' count id.
    ''' </summary>
    Public Class RegisterConfirmationData

        ''' <summary>
        ''' Sends the float number as int, the count id as bigint and confirmed as bit. The
        ''' confirmation id is supplied by the caller, and the timeout is forwarded.
        ''' </summary>
        Public Shared Function qryRENVATECRegisterConfirmation_Insert(
            ByVal floatNumber As Integer,
            ByVal bankingFloatCountId As Long,
            ByVal confirmed As Boolean,
            ByVal registerConfirmationId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECRegisterConfirmation_Insert", {
                New SqlParameter("@floatNumber", floatNumber),
                New SqlParameter("@bankingFloatCountId", bankingFloatCountId),
                New SqlParameter("@confirmed", confirmed),
                New SqlParameter("@registerConfirmationId", registerConfirmationId)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Lists confirmations by the same bankingFloatCountId the insert writes. No timeout is
        ''' forwarded, and the caller must close the reader.
        ''' </summary>
        Public Shared Function qryRENVATECRegisterConfirmation_ListByBankingFloatCountId_Reader(
            ByVal bankingFloatCountId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECRegisterConfirmation_ListByBankingFloatCountId", {New SqlParameter("@bankingFloatCountId", bankingFloatCountId)}, Nothing, transaction)
        End Function
    End Class

End Namespace
