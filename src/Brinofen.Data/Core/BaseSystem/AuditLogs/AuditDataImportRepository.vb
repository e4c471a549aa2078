Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.BaseSystem.AuditLogs

    Public Class AuditDataImportRepository

        ''' <summary>
        ''' Sends all eight values as parameters in declaration order, including the caller-chosen
        ''' auditDataImportID. ADO.NET infers Long as BigInt, Integer as Int and String as NVarChar.
        ''' Nothing is passed as the connection, so only the optional transaction links this insert
        ''' to other work.
        ''' </summary>
        Public Shared Function InsertAuditDataImport(
            ByVal auditDataImportID As Long,
            ByVal auditID As Long,
            ByVal recordNumber As Integer,
            ByVal dataImportTypeID As Integer,
            ByVal dataImportEventTypeID As Integer,
            ByVal auditDetails As String,
            ByVal dataImportOperationID As Integer,
            ByVal importType As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("InsertAuditDataImport", {
                New SqlParameter("@auditDataImportID", auditDataImportID),
                New SqlParameter("@auditID", auditID),
                New SqlParameter("@recordNumber", recordNumber),
                New SqlParameter("@dataImportTypeID", dataImportTypeID),
                New SqlParameter("@dataImportEventTypeID", dataImportEventTypeID),
                New SqlParameter("@auditDetails", auditDetails),
                New SqlParameter("@dataImportOperationID", dataImportOperationID),
                New SqlParameter("@importType", importType)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Filters by the single audit ID and fills a DataSet whose tableName defaults to "table0".
        ''' </summary>
        Public Shared Function ListAuditDataImportsByAuditId(
            ByVal auditId As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("ListAuditDataImportsByAuditId", {New SqlParameter("@auditId", auditId)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Types importType as Short here, so ADO.NET infers SmallInt, whereas
        ''' InsertAuditDataImport sends it as Integer (Int). The caller receives the open reader and
        ''' must dispose it.
        ''' </summary>
        Public Shared Function ListCompletedDataImportByImportType_Reader(
            ByVal importType As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("ListCompletedDataImportByImportType", {New SqlParameter("@importType", importType)}, Nothing, transaction)
        End Function
    End Class

End Namespace
