Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class EntityData

        Public Shared Function qryMMSEntityStatus_GetByEntityID(
            ByVal entityID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntityStatus_GetByEntityID", {New SqlParameter("@entityID", entityID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSEntityStatus_GetByEntityID_mxPeriod_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityStatus_GetByEntityID_mxPeriod", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityStatus_GetByEntityID_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityStatus_GetByEntityID", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityStatus_UpdateCurrentFiscalYear(
            ByVal entityID As Long,
            ByVal sFiscalYear As String,
            ByVal periodNo As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityStatus_UpdateCurrentFiscalYear", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@sFiscalYear", sFiscalYear),
                New SqlParameter("@periodNo", periodNo)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityStatus_UpdateCurrentPeriod(
            ByVal entityID As Long,
            ByVal periodNo As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityStatus_UpdateCurrentPeriod", {New SqlParameter("@entityID", entityID), New SqlParameter("@periodNo", periodNo)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityType_ListByEntityTypeID(
            ByVal entityTypeID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntityType_ListByEntityTypeID", {New SqlParameter("@entityTypeID", entityTypeID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSEntityType_ListByLevel(
            ByVal entityTypeID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntityType_ListByLevel", {New SqlParameter("@entityTypeID", entityTypeID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSEntityZone_GetStoresInSameZoneAsEntityID(
            ByVal entityID As Long,
            ByVal zoneType As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntityZone_GetStoresInSameZoneAsEntityID", {New SqlParameter("@entityID", entityID), New SqlParameter("@zoneType", zoneType)}, tableName, connection, transaction, timeout)
        End Function
    End Class

End Namespace
