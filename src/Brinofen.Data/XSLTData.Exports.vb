Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Partial Public Module XSLTData

        Public Function qry_MMS_XSLT_ListAllEntitiesWithPendingDays(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qry_MMS_XSLT_ListAllEntitiesWithPendingDays", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        Public Function qry_MMS_XSLT_ListPendingDays_ByEntityID_XSLTManagerID_Reader(
            ByVal entityId As Long,
            ByVal xsltManagerId As Long,
            ByVal missingDays As Boolean,
            ByVal checkStatus As Boolean,
            ByVal exportCurrentDay As Boolean,
            ByVal exportNonTradingDay As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qry_MMS_XSLT_ListPendingDays_ByEntityID_XSLTManagerID", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@xsltManagerId", xsltManagerId),
                New SqlParameter("@missingDays", missingDays),
                New SqlParameter("@checkStatus", checkStatus),
                New SqlParameter("@exportCurrentDay", exportCurrentDay),
                New SqlParameter("@exportNonTradingDay", exportNonTradingDay)}, Nothing, transaction)
        End Function

        Public Function qry_MMS_XSLT_ListParameters(
            ByVal procedureName As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qry_MMS_XSLT_ListParameters", {New SqlParameter("@procedureName", procedureName)}, tableName, connection, transaction, timeout)
        End Function

        Public Function qry_MMS_XSLT_AddExportStatus(
            ByVal posDayId As Long,
            ByVal xsltManagerId As Long,
            ByVal exportStatus As Short,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qry_MMS_XSLT_AddExportStatus", {
                New SqlParameter("@posDayId", posDayId),
                New SqlParameter("@xsltManagerId", xsltManagerId),
                New SqlParameter("@exportStatus", exportStatus)}, Nothing, transaction, timeout)
        End Function

        Public Function qry_MMS_XSLT_SetExportComplete(
            ByVal entityId As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal exportComplete As Byte,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qry_MMS_XSLT_SetExportComplete", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@exportComplete", exportComplete)}, Nothing, transaction, timeout)
        End Function

    End Module

End Namespace
