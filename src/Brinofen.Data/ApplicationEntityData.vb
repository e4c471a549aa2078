Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Static wrappers over the application-entity procedures: three list readers (unfiltered, by
    ''' application, by entity), an insert and an update. None of them keeps state.
    ''' </summary>
    Public Class ApplicationEntityData

        ''' <summary>
        ''' Takes no filter, so an empty parameter array is passed. Each reader returned by this
        ''' class must be disposed by the caller.
        ''' </summary>
        Public Shared Function qryRENVATECApplicationEntities_List_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECApplicationEntities_List", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECApplicationEntities_ListByApplicationId_Reader(
            ByVal applicationId As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' applicationId is a String here, so SqlClient sends it as text and any conversion to
            ' a numeric type is done by SQL Server.
            Return DataUtility.ExecuteReader("qryRENVATECApplicationEntities_ListByApplicationId", {New SqlParameter("@applicationId", applicationId)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECApplicationEntities_ListByEntityId_Reader(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The entity filter is a Long, unlike the String application filter above.
            Return DataUtility.ExecuteReader("qryRENVATECApplicationEntities_ListByEntityId", {New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The caller supplies every value, including applicationEntityId and both timestamps.
        ''' Nothing here generates the key or the dates.
        ''' </summary>
        Public Shared Function qryRENVATECApplicationEntity_Insert(
            ByVal applicationId As Long,
            ByVal entityId As Long,
            ByVal status As String,
            ByVal isPreferredInstallVersion As Boolean,
            ByVal created As DateTime,
            ByVal updated As DateTime,
            ByVal applicationEntityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECApplicationEntity_Insert", {
                New SqlParameter("@applicationId", applicationId),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@status", status),
                New SqlParameter("@isPreferredInstallVersion", isPreferredInstallVersion),
                New SqlParameter("@created", created),
                New SqlParameter("@updated", updated),
                New SqlParameter("@applicationEntityId", applicationEntityId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Unlike the insert, no applicationEntityId is sent. The only ids among the six values are
        ''' applicationId and entityId.
        ''' </summary>
        Public Shared Function qryRENVATECApplicationEntity_Update(
            ByVal applicationId As Long,
            ByVal entityId As Long,
            ByVal status As String,
            ByVal isPreferredInstallVersion As Boolean,
            ByVal created As DateTime,
            ByVal updated As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECApplicationEntity_Update", {
                New SqlParameter("@applicationId", applicationId),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@status", status),
                New SqlParameter("@isPreferredInstallVersion", isPreferredInstallVersion),
                New SqlParameter("@created", created),
                New SqlParameter("@updated", updated)}, Nothing, transaction)
        End Function
    End Class

End Namespace
