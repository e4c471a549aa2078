Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps four cashup stored procedures. Every method sends its call through
    ''' DataUtility.ExecuteNonQuery with the third argument left as Nothing, and forwards the
    ''' caller's transaction so the work can take part in a transaction the caller already has open.
    ''' </summary>
    Public Class CashupData

        Public Shared Function qryMMSCashup_AddStoreFloat(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Only entityID is sent as a procedure parameter, and timeout is handed to DataUtility
            ' as given.
            Return DataUtility.ExecuteNonQuery("qryMMSCashup_AddStoreFloat", {New SqlParameter("@entityID", entityID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSCashup_CheckIfCashupAuthorised(
            ByVal cashupID As Long,
            ByRef retVal As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The output parameter's SQL type is inferred from retVal's Integer value. Its value
            ' is read back only after ExecuteNonQuery returns.
            Dim retValParameter As New SqlParameter("@retVal", retVal) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSCashup_CheckIfCashupAuthorised", {New SqlParameter("@cashupID", cashupID), retValParameter}, Nothing, transaction)
            ' A DBNull output becomes 0, because Nothing converted to Integer is 0. The method's
            ' own return value is DataUtility's result, not the outcome of the check, which
            ' travels only through retVal.
            retVal = If(IsDBNull(retValParameter.Value), Nothing, retValParameter.Value)
            Return result
        End Function

        Public Shared Function qryMMSCashup_CheckIfCashupVerified(
            ByVal cashupID As Long,
            ByRef retVal As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Dim retValParameter As New SqlParameter("@retVal", retVal) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSCashup_CheckIfCashupVerified", {New SqlParameter("@cashupID", cashupID), retValParameter}, Nothing, transaction)
            ' Uses the same mapping as the authorised check: a DBNull output comes back as 0 in
            ' retVal, and any other value is converted to Integer.
            retVal = If(IsDBNull(retValParameter.Value), Nothing, retValParameter.Value)
            Return result
        End Function

        Public Shared Function qryMMSCashup_RemoveStoreFloat(
            ByVal calendarDay As Date,
            ByVal entityID As Long,
            ByVal floatNumber As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' The three values are sent under the '@' names the procedure declares. SqlClient
            ' infers calendarDay's SQL type from the Date value, and timeout is forwarded
            ' unchanged.
            Return DataUtility.ExecuteNonQuery("qryMMSCashup_RemoveStoreFloat", {
                New SqlParameter("@calendarDay", calendarDay),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@floatNumber", floatNumber)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
