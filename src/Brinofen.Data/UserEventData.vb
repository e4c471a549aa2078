Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Records a user event by sending the user ID, event time, event number, the byUserFullName
    ''' string and event ID as named parameters to DataUtility.ExecuteNonQuery for
    ''' qryRENVATECUserEvent_Insert, optionally inside the caller's SqlTransaction, and returns that
    ''' call's Integer result.
    ''' </summary>
    Public Class UserEventData

        Public Shared Function qryRENVATECUserEvent_Insert(
            ByVal userID As Long,
            ByVal eventDateTime As DateTime,
            ByVal eventEnum As Integer,
            ByVal byUserFullName As String,
            ByVal userEventID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECUserEvent_Insert", {
                New SqlParameter("@userID", userID),
                New SqlParameter("@eventDateTime", eventDateTime),
                New SqlParameter("@eventEnum", eventEnum),
                New SqlParameter("@byUserFullName", byUserFullName),
                New SqlParameter("@userEventID", userEventID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
