Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core

    ''' <summary>
    ''' Shared wrappers for the day validation procedures; each one takes an optional transaction so
    ''' that reads and writes can share it.
    ''' </summary>
    Public Class DayValidationRepository

        Public Shared Function GetDayValidation_Reader(
            ByVal entityID As Long,
            ByVal businessDay As Date,
            ByVal validationType As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' validationType is Short, so SqlClient sends it as smallint; the returned reader
            ' stays open and must be disposed by the caller.
            Return DataUtility.ExecuteReader("GetDayValidation", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@validationType", validationType)}, Nothing, transaction)
        End Function

        Public Shared Function InsertDayValidation(
            ByVal entityID As Long,
            ByVal businessDay As Date,
            ByVal clerkID As Long,
            ByVal clerkName As String,
            ByVal validationType As Short,
            ByVal transactionDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' clerkName is a String, and passing Nothing leaves @clerkName unsupplied rather than
            ' NULL.
            Return DataUtility.ExecuteNonQuery("InsertDayValidation", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@validationType", validationType),
                New SqlParameter("@transactionDate", transactionDate)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECDayValidation_GetQUAREBEXDayValidationResult_Reader(
            ByVal entityID As Long,
            ByVal businessDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Returns a reader over the day validation result for one entity and business day;
            ' unlike GetDayValidation_Reader, no validation type is passed.
            Return DataUtility.ExecuteReader("qryRENVATECDayValidation_GetQUAREBEXDayValidationResult", {New SqlParameter("@entityID", entityID), New SqlParameter("@businessDay", businessDay)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Passes the same entity, business day and validation type that GetDayValidation_Reader
        ''' takes, plus transactionDate and a Short status.
        ''' </summary>
        Public Shared Function UpdateDayValidation(
            ByVal entityID As Long,
            ByVal businessDay As Date,
            ByVal validationType As Short,
            ByVal transactionDate As Date,
            ByVal status As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Returns the ExecuteNonQuery result as given; no check is made on how many rows
            ' changed.
            Return DataUtility.ExecuteNonQuery("UpdateDayValidation", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@validationType", validationType),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@status", status)}, Nothing, transaction)
        End Function
    End Class

End Namespace
