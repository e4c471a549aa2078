Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Static wrappers for installation records: one insert, one update of the synced flag, and
    ''' four list readers (all, by application, by entity, unsynced).
    ''' </summary>
    Public Class ApplicationInstallationData

        ''' <summary>
        ''' Every value comes from the caller, including applicationInstallationId and the synced
        ''' flag. machineIP and machineName are sent as strings with no format check here.
        ''' </summary>
        Public Shared Function qryRENVATECApplicationInstallation_Insert(
            ByVal applicationInstallationId As Long,
            ByVal applicationId As Long,
            ByVal entityId As Long,
            ByVal machineIP As String,
            ByVal machineName As String,
            ByVal installDate As DateTime,
            ByVal synced As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECApplicationInstallation_Insert", {
                New SqlParameter("@applicationInstallationId", applicationInstallationId),
                New SqlParameter("@applicationId", applicationId),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@machineIP", machineIP),
                New SqlParameter("@machineName", machineName),
                New SqlParameter("@installDate", installDate),
                New SqlParameter("@synced", synced)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends only the installation id and the new flag value.
        ''' </summary>
        Public Shared Function qryRENVATECApplicationInstallation_UpdateSynced(
            ByVal applicationInstallationId As Long,
            ByVal synced As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Returns DataUtility's Integer unchanged. Passing False is as valid as True, so the
            ' same call can clear the flag.
            Return DataUtility.ExecuteNonQuery("qryRENVATECApplicationInstallation_UpdateSynced", {
                New SqlParameter("@applicationInstallationId", applicationInstallationId),
                New SqlParameter("@synced", synced)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECApplicationInstallations_ListAll_Reader(
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The caller owns the returned reader and must dispose it.
            Return DataUtility.ExecuteReader("qryRENVATECApplicationInstallations_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECApplicationInstallations_ListByApplicationId_Reader(
            ByVal applicationId As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' As in ApplicationEntityData, applicationId is a String here, so SqlClient sends it
            ' as text.
            Return DataUtility.ExecuteReader("qryRENVATECApplicationInstallations_ListByApplicationId", {New SqlParameter("@applicationId", applicationId)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECApplicationInstallations_ListByEntityId_Reader(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECApplicationInstallations_ListByEntityId", {New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECApplicationInstallations_ListUnsynced_Reader(
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Takes no inputs; which rows count as unsynced is decided by the procedure, not here.
            Return DataUtility.ExecuteReader("qryRENVATECApplicationInstallations_ListUnsynced", New SqlParameter() {}, Nothing, transaction)
        End Function
    End Class

End Namespace
