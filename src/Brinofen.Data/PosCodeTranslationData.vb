Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class PosCodeTranslationData

        Public Shared Function qryMMSPosCodeTranslation_GetItemTranslationByPosRecordType_Reader(
            ByVal pollPosID As Long,
            ByVal posCodeID As Long,
            ByVal posRecordType As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' This extends the id pair used by GetItemTranslations with a record type string. A
            ' Nothing posRecordType leaves @posRecordType unsupplied rather than NULL.
            Return DataUtility.ExecuteReader("qryMMSPosCodeTranslation_GetItemTranslationByPosRecordType", {
                New SqlParameter("@pollPosID", pollPosID),
                New SqlParameter("@posCodeID", posCodeID),
                New SqlParameter("@posRecordType", posRecordType)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSPosCodeTranslation_GetItemTranslations_Reader(
            ByVal pollPosID As Long,
            ByVal posCodeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Both ids go as bigint, and the returned reader must be closed by the caller.
            Return DataUtility.ExecuteReader("qryMMSPosCodeTranslation_GetItemTranslations", {New SqlParameter("@pollPosID", pollPosID), New SqlParameter("@posCodeID", posCodeID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSPosCodeTranslation_GetMediaTranslations_Reader(
            ByVal pollPosID As Long,
            ByVal posCodeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Takes the same two ids as the item translation reader but runs the media
            ' translations query instead.
            Return DataUtility.ExecuteReader("qryMMSPosCodeTranslation_GetMediaTranslations", {New SqlParameter("@pollPosID", pollPosID), New SqlParameter("@posCodeID", posCodeID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSPosCodeTranslation_GetPosCodeID(
            ByVal posPollID As Long,
            ByVal systemCode As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' This is the only lookup in this class keyed on a system code string rather than on
            ' posCodeID. Its DataSet arguments are forwarded unchanged.
            Return DataUtility.ExecuteDataSet("qryMMSPosCodeTranslation_GetPosCodeID", {New SqlParameter("@posPollID", posPollID), New SqlParameter("@systemCode", systemCode)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSPosCodeTranslation_GetSystemCodeServiceType(
            ByVal posPollID As Long,
            ByVal posCodeID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Takes posPollID and posCodeID, both as bigint, and forwards table name, connection,
            ' transaction and timeout to DataUtility.
            Return DataUtility.ExecuteDataSet("qryMMSPosCodeTranslation_GetSystemCodeServiceType", {New SqlParameter("@posPollID", posPollID), New SqlParameter("@posCodeID", posCodeID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSPosCodeTranslation_GetSytemCode(
            ByVal posPollID As Long,
            ByVal posCodeID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Sends the same id pair as the service type lookup but runs a different query. Like
            ' the other DataSet calls, the table name defaults to "table0".
            Return DataUtility.ExecuteDataSet("qryMMSPosCodeTranslation_GetSytemCode", {New SqlParameter("@posPollID", posPollID), New SqlParameter("@posCodeID", posCodeID)}, tableName, connection, transaction, timeout)
        End Function
    End Class

End Namespace
