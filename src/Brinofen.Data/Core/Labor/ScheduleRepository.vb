Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Labor

    Public Class ScheduleRepository

        ''' <summary>
        ''' Returns the open IDataReader to the caller, who must dispose it, as the Using blocks in
        ''' EntitySalesItemUpdateRepository do.
        ''' </summary>
        Public Shared Function ListAllSchedules_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("ListAllSchedules", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The three figures are Doubles; timeout is not an SqlParameter but goes to
        ''' ExecuteNonQuery as the argument after transaction.
        ''' </summary>
        Public Shared Function UpdateTargetLabourTime(
            ByVal entityID As Long,
            ByVal targetLabourTime As Double,
            ByVal totalManagementHours As Double,
            ByVal totalCrewHours As Double,
            ByVal timeout As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Returns the affected row count from ExecuteNonQuery.
            Return DataUtility.ExecuteNonQuery("UpdateTargetLabourTime", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@targetLabourTime", targetLabourTime),
                New SqlParameter("@totalManagementHours", totalManagementHours),
                New SqlParameter("@totalCrewHours", totalCrewHours)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
