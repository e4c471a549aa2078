Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers for the audit-log procedures. There are three insert variants sharing their
    ''' first nine arguments, plus a reader filtered by entity name, a DataSet of audit types, and a
    ''' DataSet and a reader by linkID.
    ''' </summary>
    Public Class AuditLogData

        Public Shared Function qryRENVATECAuditLog_Insert(
            ByVal auditDateTime As DateTime,
            ByVal auditType As String,
            ByVal title As String,
            ByVal auditNote As String,
            ByVal auditQuantity As Double,
            ByVal auditValue As Double,
            ByVal userName As String,
            ByVal fullName As String,
            ByVal entity As String,
            ByVal auditDetails As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' auditQuantity and auditValue are Double, so both parameters are typed float.
            ' auditDetails is the only argument not shared with the two link-based inserts.
            Return DataUtility.ExecuteNonQuery("qryRENVATECAuditLog_Insert", {
                New SqlParameter("@auditDateTime", auditDateTime),
                New SqlParameter("@auditType", auditType),
                New SqlParameter("@title", title),
                New SqlParameter("@auditNote", auditNote),
                New SqlParameter("@auditQuantity", auditQuantity),
                New SqlParameter("@auditValue", auditValue),
                New SqlParameter("@userName", userName),
                New SqlParameter("@fullName", fullName),
                New SqlParameter("@entity", entity),
                New SqlParameter("@auditDetails", auditDetails)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes exactly the same arguments and parameter names as
        ''' qryRENVATECAuditLog_InsertWithLink. The two differ only in the procedure they call, so
        ''' any difference in behaviour lives in the database.
        ''' </summary>
        Public Shared Function qryRENVATECAuditLog_InsertAdjustment(
            ByVal auditDateTime As DateTime,
            ByVal auditType As String,
            ByVal title As String,
            ByVal auditNote As String,
            ByVal auditQuantity As Double,
            ByVal auditValue As Double,
            ByVal userName As String,
            ByVal fullName As String,
            ByVal entity As String,
            ByVal linkID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' linkID takes the place of auditDetails from qryRENVATECAuditLog_Insert. It is a
            ' plain Long input, and no value comes back through it.
            Return DataUtility.ExecuteNonQuery("qryRENVATECAuditLog_InsertAdjustment", {
                New SqlParameter("@auditDateTime", auditDateTime),
                New SqlParameter("@auditType", auditType),
                New SqlParameter("@title", title),
                New SqlParameter("@auditNote", auditNote),
                New SqlParameter("@auditQuantity", auditQuantity),
                New SqlParameter("@auditValue", auditValue),
                New SqlParameter("@userName", userName),
                New SqlParameter("@fullName", fullName),
                New SqlParameter("@entity", entity),
                New SqlParameter("@linkID", linkID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECAuditLog_InsertWithLink(
            ByVal auditDateTime As DateTime,
            ByVal auditType As String,
            ByVal title As String,
            ByVal auditNote As String,
            ByVal auditQuantity As Double,
            ByVal auditValue As Double,
            ByVal userName As String,
            ByVal fullName As String,
            ByVal entity As String,
            ByVal linkID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The parameter array is a field-for-field copy of the adjustment insert's; only the
            ' procedure name differs.
            Return DataUtility.ExecuteNonQuery("qryRENVATECAuditLog_InsertWithLink", {
                New SqlParameter("@auditDateTime", auditDateTime),
                New SqlParameter("@auditType", auditType),
                New SqlParameter("@title", title),
                New SqlParameter("@auditNote", auditNote),
                New SqlParameter("@auditQuantity", auditQuantity),
                New SqlParameter("@auditValue", auditValue),
                New SqlParameter("@userName", userName),
                New SqlParameter("@fullName", fullName),
                New SqlParameter("@entity", entity),
                New SqlParameter("@linkID", linkID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECAuditLog_ListAdjustment_Reader(
            ByVal entity As String,
            ByVal startDate As Date,
            ByVal enddate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECAuditLog_ListAdjustment", {
                New SqlParameter("@entity", entity),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@enddate", enddate)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECAuditLog_ListAuditType(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' An empty SqlParameter array is passed instead of Nothing, so DataUtility receives a
            ' zero-length parameter list for this parameterless procedure.
            Return DataUtility.ExecuteDataSet("qryRENVATECAuditLog_ListAuditType", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECAuditLog_ListByLinkID(
            ByVal linkID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' This is the DataSet form of the link lookup. The _Reader method below runs the same
            ' procedure and returns a live reader instead.
            Return DataUtility.ExecuteDataSet("qryRENVATECAuditLog_ListByLinkID", {New SqlParameter("@linkID", linkID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECAuditLog_ListByLinkID_Reader(
            ByVal linkID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Runs the same procedure as the DataSet version. The caller gets an open reader to
            ' dispose and cannot choose a table name or connection.
            Return DataUtility.ExecuteReader("qryRENVATECAuditLog_ListByLinkID", {New SqlParameter("@linkID", linkID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
