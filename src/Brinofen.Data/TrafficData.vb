Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Reads and writes traffic counts for an entity, keyed by a business day and a readingMinutes
    ''' value. The reader method and both writers build the same three key parameters (entityID,
    ''' businessDay, readingMinutes), and the writers add trafficCount and return the Integer from
    ''' DataUtility.ExecuteNonQuery. No method here chooses between inserting and updating, so the
    ''' caller makes that choice.
    ''' </summary>
    Public Class TrafficData

        ''' <summary>
        ''' Returns an open IDataReader, which keeps its resources until the caller closes or
        ''' disposes it.
        ''' </summary>
        Public Shared Function qryRENVATECTrafficData_GetByEntityIDBusinessDayReadingMinutes_Reader(
            ByVal entityID As Long,
            ByVal businessDay As Date,
            ByVal readingMinutes As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' businessDay is a VB Date, which is a full DateTime, so any time-of-day part left on
            ' it by the caller is sent as well.
            Return DataUtility.ExecuteReader("qryRENVATECTrafficData_GetByEntityIDBusinessDayReadingMinutes", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@readingMinutes", readingMinutes)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTrafficData_Insert(
            ByVal entityID As Long,
            ByVal businessDay As Date,
            ByVal readingMinutes As Integer,
            ByVal trafficCount As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTrafficData_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@readingMinutes", readingMinutes),
                New SqlParameter("@trafficCount", trafficCount)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECTrafficData_Update(
            ByVal entityID As Long,
            ByVal businessDay As Date,
            ByVal readingMinutes As Integer,
            ByVal trafficCount As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Sends exactly the same four parameters as the insert; only the command name differs.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTrafficData_Update", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@readingMinutes", readingMinutes),
                New SqlParameter("@trafficCount", trafficCount)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
