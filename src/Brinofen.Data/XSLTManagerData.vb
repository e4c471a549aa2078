Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module XSLTManagerData

        Public Function qryMMSXSLTManager_Delete(ByVal xsltManagerId As Long, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTManager_Delete", {New SqlParameter("@xsltManagerId", xsltManagerId)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManager_Insert(ByVal name As String, ByVal description As String, ByVal storedProcedure As String, ByVal userAccess As Boolean, ByVal instructions As String, ByVal fileName As String, ByVal frequency As String, ByVal active As Boolean, ByVal businessCalendar As Boolean, ByVal checkExportStatus As Boolean, ByVal serviceMethod As String, ByVal periodEndDateInFilename As Boolean, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSXSLTManager_Insert", {New SqlParameter("@name", name), New SqlParameter("@description", description), New SqlParameter("@storedProcedure", storedProcedure), New SqlParameter("@userAccess", userAccess), New SqlParameter("@instructions", instructions), New SqlParameter("@fileName", fileName), New SqlParameter("@frequency", frequency), New SqlParameter("@active", active), New SqlParameter("@businessCalendar", businessCalendar), New SqlParameter("@checkExportStatus", checkExportStatus), New SqlParameter("@serviceMethod", serviceMethod), New SqlParameter("@periodEndDateInFilename", periodEndDateInFilename)}, Nothing, transaction, timeout))
        End Function

        Public Function qryMMSXSLTManager_ListAllForList(Optional ByVal tableName As String = "table0", Optional ByVal connection As SqlConnection = Nothing, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSXSLTManager_ListAllForList", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManager_ListByXSLTManagerID(ByVal xsltManagerId As Long, Optional ByVal tableName As String = "table0", Optional ByVal connection As SqlConnection = Nothing, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSXSLTManager_ListByXSLTManagerID", {New SqlParameter("@xsltManagerId", xsltManagerId)}, tableName, connection, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManager_ListByXSLTManagerID_Reader(ByVal xsltManagerId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSXSLTManager_ListByXSLTManagerID", {New SqlParameter("@xsltManagerId", xsltManagerId)}, Nothing, transaction)
        End Function

        Public Function qryMMSXSLTManager_SelectAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSXSLTManager_SelectAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSXSLTManager_SelectAllActive_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSXSLTManager_SelectAllActive", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSXSLTManager_SelectByName(ByVal xsltName As String, Optional ByVal tableName As String = "table0", Optional ByVal connection As SqlConnection = Nothing, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSXSLTManager_SelectByName", {New SqlParameter("@xsltName", xsltName)}, tableName, connection, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManager_Update(ByVal xsltManagerId As Long, ByVal name As String, ByVal description As String, ByVal storedProcedure As String, ByVal userAccess As Boolean, ByVal instructions As String, ByVal fileName As String, ByVal frequency As String, ByVal active As Boolean, ByVal businessCalendar As Boolean, ByVal checkExportStatus As Boolean, ByVal serviceMethod As String, ByVal periodEndDateInFilename As Boolean, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTManager_Update", {New SqlParameter("@xsltManagerId", xsltManagerId), New SqlParameter("@name", name), New SqlParameter("@description", description), New SqlParameter("@storedProcedure", storedProcedure), New SqlParameter("@userAccess", userAccess), New SqlParameter("@instructions", instructions), New SqlParameter("@fileName", fileName), New SqlParameter("@frequency", frequency), New SqlParameter("@active", active), New SqlParameter("@businessCalendar", businessCalendar), New SqlParameter("@checkExportStatus", checkExportStatus), New SqlParameter("@serviceMethod", serviceMethod), New SqlParameter("@periodEndDateInFilename", periodEndDateInFilename)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManager_UpdateHighWatermark(ByVal xsltManagerId As Long, ByVal highWatermark As Long, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTManager_UpdateHighWatermark", {New SqlParameter("@xsltManagerId", xsltManagerId), New SqlParameter("@highWatermark", highWatermark)}, Nothing, transaction, timeout)
        End Function
    End Module

End Namespace
