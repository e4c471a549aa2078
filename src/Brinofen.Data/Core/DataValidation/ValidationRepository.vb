Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.DataValidation

    ''' <summary>
    ''' Shared wrappers that build SqlParameter arrays by hand instead of using RepositoryMapper;
    ''' each one hands the optional transaction to DataUtility.
    ''' </summary>
    Public Class ValidationRepository

        ''' <summary>
        ''' Returns the raw scalar as Object, which leaves any conversion, including handling of
        ''' DBNull, to the caller.
        ''' </summary>
        Public Shared Function CheckByEntityBusinessDayRangeTypeStatus_Scalar(
            ByVal entityId As Long,
            ByVal start As Object,
            ByVal endValue As Object,
            ByVal x_Read As Object,
            ByVal active As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            ' Four of the values are Object, so SqlClient infers each parameter's type from its
            ' runtime value. A Nothing value is not sent at all, so pass DBNull.Value to get SQL
            ' NULL.
            Return DataUtility.ExecuteScalar("CheckByEntityBusinessDayRangeTypeStatus", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@start", start),
                New SqlParameter("@endValue", endValue),
                New SqlParameter("@x_Read", x_Read),
                New SqlParameter("@active", active)}, Nothing, transaction)
        End Function
        Public Shared Function qryMMSValidation_ListAllReadyToRun_Reader(
            ByVal entityID As Long,
            ByVal businessDay As Date,
            ByVal validationType As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The reader stays open after this returns; the caller must dispose it.
            Return DataUtility.ExecuteReader("qryMMSValidation_ListAllReadyToRun", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@validationType", validationType)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' notes is a String, so Nothing is not sent as NULL; the Integer returned is DataUtility's
        ''' ExecuteNonQuery result.
        ''' </summary>
        Public Shared Function qryMMSValidation_UpdateStatus(
            ByVal validationID As Long,
            ByVal status As Integer,
            ByVal notes As String,
            ByVal userID As Long,
            ByVal updateDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSValidation_UpdateStatus", {
                New SqlParameter("@validationID", validationID),
                New SqlParameter("@status", status),
                New SqlParameter("@notes", notes),
                New SqlParameter("@userID", userID),
                New SqlParameter("@updateDate", updateDate)}, Nothing, transaction)
        End Function
    End Class

End Namespace
