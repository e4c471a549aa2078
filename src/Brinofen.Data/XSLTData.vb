Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module XSLTData

        Public Function qryMMSXSLTManager_Delete(
            ByVal xsltManagerId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTManager_Delete", {New SqlParameter("@xsltManagerId", xsltManagerId)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManager_Insert(
            ByVal name As String,
            ByVal description As String,
            ByVal storedProcedure As String,
            ByVal userAccess As Boolean,
            ByVal instructions As String,
            ByVal fileName As String,
            ByVal frequency As String,
            ByVal active As Boolean,
            ByVal businessCalendar As Boolean,
            ByVal checkExportStatus As Boolean,
            ByVal serviceMethod As String,
            ByVal periodEndDateInFilename As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSXSLTManager_Insert", {
                New SqlParameter("@name", name),
                New SqlParameter("@description", description),
                New SqlParameter("@storedProcedure", storedProcedure),
                New SqlParameter("@userAccess", userAccess),
                New SqlParameter("@instructions", instructions),
                New SqlParameter("@fileName", fileName),
                New SqlParameter("@frequency", frequency),
                New SqlParameter("@active", active),
                New SqlParameter("@businessCalendar", businessCalendar),
                New SqlParameter("@checkExportStatus", checkExportStatus),
                New SqlParameter("@serviceMethod", serviceMethod),
                New SqlParameter("@periodEndDateInFilename", periodEndDateInFilename)}, Nothing, transaction, timeout))
        End Function

        Public Function qryMMSXSLTManager_ListAllForList(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSXSLTManager_ListAllForList", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManager_ListByXSLTManagerID(
            ByVal xsltManagerId As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSXSLTManager_ListByXSLTManagerID", {New SqlParameter("@xsltManagerId", xsltManagerId)}, tableName, connection, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManager_ListByXSLTManagerID_Reader(
            ByVal xsltManagerId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSXSLTManager_ListByXSLTManagerID", {New SqlParameter("@xsltManagerId", xsltManagerId)}, Nothing, transaction)
        End Function

        Public Function qryMMSXSLTManager_SelectAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSXSLTManager_SelectAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSXSLTManager_SelectAllActive_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSXSLTManager_SelectAllActive", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSXSLTManager_SelectByName(
            ByVal xsltName As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSXSLTManager_SelectByName", {New SqlParameter("@xsltName", xsltName)}, tableName, connection, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManager_Update(
            ByVal xsltManagerId As Long,
            ByVal name As String,
            ByVal description As String,
            ByVal storedProcedure As String,
            ByVal userAccess As Boolean,
            ByVal instructions As String,
            ByVal fileName As String,
            ByVal frequency As String,
            ByVal active As Boolean,
            ByVal businessCalendar As Boolean,
            ByVal checkExportStatus As Boolean,
            ByVal serviceMethod As String,
            ByVal periodEndDateInFilename As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTManager_Update", {
                New SqlParameter("@xsltManagerId", xsltManagerId),
                New SqlParameter("@name", name),
                New SqlParameter("@description", description),
                New SqlParameter("@storedProcedure", storedProcedure),
                New SqlParameter("@userAccess", userAccess),
                New SqlParameter("@instructions", instructions),
                New SqlParameter("@fileName", fileName),
                New SqlParameter("@frequency", frequency),
                New SqlParameter("@active", active),
                New SqlParameter("@businessCalendar", businessCalendar),
                New SqlParameter("@checkExportStatus", checkExportStatus),
                New SqlParameter("@serviceMethod", serviceMethod),
                New SqlParameter("@periodEndDateInFilename", periodEndDateInFilename)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManager_UpdateHighWatermark(
            ByVal xsltManagerId As Long,
            ByVal highWatermark As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTManager_UpdateHighWatermark", {
                New SqlParameter("@xsltManagerId", xsltManagerId),
                New SqlParameter("@highWatermark", highWatermark)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManagerDetails_Delete(
            ByVal xSLTManagerDetailsID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTManagerDetails_Delete", {New SqlParameter("@xSLTManagerDetailsID", xSLTManagerDetailsID)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManagerDetails_DeleteByXSLTManagerID(
            ByVal xsltManagerId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTManagerDetails_DeleteByXSLTManagerID", {New SqlParameter("@xsltManagerId", xsltManagerId)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManagerDetails_Insert(
            ByVal xsltManagerId As Long,
            ByVal name As String,
            ByVal type As String,
            ByVal testValue As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTManagerDetails_Insert", {
                New SqlParameter("@xsltManagerId", xsltManagerId),
                New SqlParameter("@name", name),
                New SqlParameter("@type", type),
                New SqlParameter("@testValue", testValue)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManagerDetails_ListAllByXSLTManagerID(
            ByVal xsltManagerId As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSXSLTManagerDetails_ListAllByXSLTManagerID", {New SqlParameter("@xsltManagerId", xsltManagerId)}, tableName, connection, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManagerDetails_ListAllByXSLTManagerID_Reader(
            ByVal xsltManagerId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSXSLTManagerDetails_ListAllByXSLTManagerID", {New SqlParameter("@xsltManagerId", xsltManagerId)}, Nothing, transaction)
        End Function

        Public Function qryMMSXSLTManagerDetails_Update(
            ByVal xSLTManagerDetailsID As Long,
            ByVal name As String,
            ByVal type As String,
            ByVal testValue As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTManagerDetails_Update", {
                New SqlParameter("@xSLTManagerDetailsID", xSLTManagerDetailsID),
                New SqlParameter("@name", name),
                New SqlParameter("@type", type),
                New SqlParameter("@testValue", testValue)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManagerDetails_UpdateValue(
            ByVal xSLTManagerDetailsID As Long,
            ByVal testValue As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTManagerDetails_UpdateValue", {
                New SqlParameter("@xSLTManagerDetailsID", xSLTManagerDetailsID),
                New SqlParameter("@testValue", testValue)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManagerScripts_Delete(
            ByVal xsltManagerScriptId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTManagerScripts_Delete", {New SqlParameter("@xsltManagerScriptId", xsltManagerScriptId)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManagerScripts_DeleteByXSLTManagerID(
            ByVal xsltManagerId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTManagerScripts_DeleteByXSLTManagerID", {New SqlParameter("@xsltManagerId", xsltManagerId)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManagerScripts_Insert(
            ByVal xsltManagerId As Long,
            ByVal script As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTManagerScripts_Insert", {New SqlParameter("@xsltManagerId", xsltManagerId), New SqlParameter("@script", script)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManagerScripts_ListAllByXSLTManagerID(
            ByVal xsltManagerId As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSXSLTManagerScripts_ListAllByXSLTManagerID", {New SqlParameter("@xsltManagerId", xsltManagerId)}, tableName, connection, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManagerScripts_ListByXSLTManagerScriptID(
            ByVal xsltManagerScriptId As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSXSLTManagerScripts_ListByXSLTManagerScriptID", {New SqlParameter("@xsltManagerScriptId", xsltManagerScriptId)}, tableName, connection, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManagerScripts_Update(
            ByVal xsltManagerScriptId As Long,
            ByVal script As String,
            ByVal headerText As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTManagerScripts_Update", {
                New SqlParameter("@xsltManagerScriptId", xsltManagerScriptId),
                New SqlParameter("@script", script),
                New SqlParameter("@headerText", headerText)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSXSLTTradingDayExportStatus_AddExportStatus(
            ByVal entityID As Long,
            ByVal calendarDay As DateTime,
            ByVal xSLTManagerID As Long,
            ByVal exportStatus As Byte,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTTradingDayExportStatus_AddExportStatus", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@calendarDay", calendarDay),
                New SqlParameter("@xSLTManagerID", xSLTManagerID),
                New SqlParameter("@exportStatus", exportStatus)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSXSLTTradingDayExportStatus_DeleteByEntityDay(
            ByVal entityID As Long,
            ByVal calendarDay As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTTradingDayExportStatus_DeleteByEntityDay", {New SqlParameter("@entityID", entityID), New SqlParameter("@calendarDay", calendarDay)}, Nothing, transaction, timeout)
        End Function
    End Module

End Namespace
