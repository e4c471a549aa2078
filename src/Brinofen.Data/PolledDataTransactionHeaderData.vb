Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module PolledDataTransactionHeaderData

        Public Function qryMMSPolledDataTransactionHeader_CheckUnique2(ByVal entityID As Long, ByVal posTransactionID As Long, ByVal registerNumber As Long, ByVal polledDate As Date, ByVal versionNo As Integer, Optional ByVal tableName As String = "table0", Optional ByVal connection As SqlConnection = Nothing, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSPolledDataTransactionHeader_CheckUnique2", {New SqlParameter("@entityID", entityID), New SqlParameter("@posTransactionID", posTransactionID), New SqlParameter("@registerNumber", registerNumber), New SqlParameter("@polledDate", polledDate), New SqlParameter("@versionNo", versionNo)}, tableName, connection, transaction, timeout)
        End Function

        Public Function qryMMSPolledDataTransactionHeader_CheckUniqueAndInsert(ByVal entityID As Long, ByVal posTransactionID As Long, ByVal registerNumber As Long, ByVal polledDate As Date, ByVal businessDay As Date, ByVal versionNo As Integer, ByVal doInsert As Boolean, ByRef valueExists As Boolean, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As Integer
            Dim valueExistsParameter As New SqlParameter("@valueExists", valueExists) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSPolledDataTransactionHeader_CheckUniqueAndInsert", {New SqlParameter("@entityID", entityID), New SqlParameter("@posTransactionID", posTransactionID), New SqlParameter("@registerNumber", registerNumber), New SqlParameter("@polledDate", polledDate), New SqlParameter("@businessDay", businessDay), New SqlParameter("@versionNo", versionNo), New SqlParameter("@doInsert", doInsert), valueExistsParameter}, Nothing, transaction, timeout)
            valueExists = If(IsDBNull(valueExistsParameter.Value), Nothing, valueExistsParameter.Value)
            Return result
        End Function

        Public Function qryMMSPolledDataTransactionHeader_CheckUniqueAndInsert3(ByVal entityID As Long, ByVal posTransactionID As Long, ByVal registerNumber As Long, ByVal polledDate As Date, ByVal versionNo As Integer, ByVal doInsert As Boolean, ByRef valueExists As Boolean, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As Integer
            Dim valueExistsParameter As New SqlParameter("@valueExists", valueExists) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSPolledDataTransactionHeader_CheckUniqueAndInsert3", {New SqlParameter("@entityID", entityID), New SqlParameter("@posTransactionID", posTransactionID), New SqlParameter("@registerNumber", registerNumber), New SqlParameter("@polledDate", polledDate), New SqlParameter("@versionNo", versionNo), New SqlParameter("@doInsert", doInsert), valueExistsParameter}, Nothing, transaction, timeout)
            valueExists = If(IsDBNull(valueExistsParameter.Value), Nothing, valueExistsParameter.Value)
            Return result
        End Function

        Public Function qryMMSPolledDataTransactionHeader_CheckUniqueAndInsert4(ByVal entityID As Long, ByVal posTransactionID As Long, ByVal registerNumber As Long, ByVal polledDate As Date, ByVal businessDay As Date, ByVal versionNo As Integer, ByVal doInsert As Boolean, ByRef valueExists As Boolean, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As Integer
            Dim valueExistsParameter As New SqlParameter("@valueExists", valueExists) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSPolledDataTransactionHeader_CheckUniqueAndInsert4", {New SqlParameter("@entityID", entityID), New SqlParameter("@posTransactionID", posTransactionID), New SqlParameter("@registerNumber", registerNumber), New SqlParameter("@polledDate", polledDate), New SqlParameter("@businessDay", businessDay), New SqlParameter("@versionNo", versionNo), New SqlParameter("@doInsert", doInsert), valueExistsParameter}, Nothing, transaction, timeout)
            valueExists = If(IsDBNull(valueExistsParameter.Value), Nothing, valueExistsParameter.Value)
            Return result
        End Function

        Public Function qryMMSPolledDataTransactionHeader_Insert_Scalar(ByVal entityID As Long, ByVal pOSTransactionID As Long, ByVal registerNumber As Long, ByVal polledDate As Date, ByVal versionNo As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Long
            Return CLng(DataUtility.ExecuteScalar("qryMMSPolledDataTransactionHeader_Insert", {New SqlParameter("@entityID", entityID), New SqlParameter("@pOSTransactionID", pOSTransactionID), New SqlParameter("@registerNumber", registerNumber), New SqlParameter("@polledDate", polledDate), New SqlParameter("@versionNo", versionNo)}, Nothing, transaction))
        End Function
    End Module

End Namespace
