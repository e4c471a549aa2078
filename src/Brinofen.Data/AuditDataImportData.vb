Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers that insert and read AuditDataImport rows, all routed through DataUtility
    ''' with an optional transaction.
    ''' </summary>
    Public Class AuditDataImportData

        Public Shared Function qryRENVATECAuditDataImport_Insert(
            ByVal auditID As Long,
            ByVal recordNumber As Integer,
            ByVal dataImportTypeID As Integer,
            ByVal dataImportEventTypeID As Integer,
            ByVal dataImportOperationID As Integer,
            ByVal auditDetails As String,
            ByVal importType As Integer,
            ByVal auditDataImportID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' auditDataImportID is an ordinary input here, unlike the output key in
            ' AuditData.qryRENVATECAudit_Insert. This method therefore never reports a generated
            ' ID back to the caller.
            Return DataUtility.ExecuteNonQuery("qryRENVATECAuditDataImport_Insert", {
                New SqlParameter("@auditID", auditID),
                New SqlParameter("@recordNumber", recordNumber),
                New SqlParameter("@dataImportTypeID", dataImportTypeID),
                New SqlParameter("@dataImportEventTypeID", dataImportEventTypeID),
                New SqlParameter("@dataImportOperationID", dataImportOperationID),
                New SqlParameter("@auditDetails", auditDetails),
                New SqlParameter("@importType", importType),
                New SqlParameter("@auditDataImportID", auditDataImportID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECAuditDataImport_Select_Reader(
            ByVal auditDataImportID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Looks rows up by auditDataImportID; the returned reader belongs to the caller to
            ' dispose.
            Return DataUtility.ExecuteReader("qryRENVATECAuditDataImport_Select", {New SqlParameter("@auditDataImportID", auditDataImportID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECAuditDataImport_SelectByAudit_Reader(
            ByVal auditID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Has the same reader shape as the method above, but filters by the parent auditID
            ' rather than by the row key.
            Return DataUtility.ExecuteReader("qryRENVATECAuditDataImport_SelectByAudit", {New SqlParameter("@auditID", auditID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
