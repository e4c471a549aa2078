Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Looks up POS registers for an entity and checks whether a register number is already
    ''' present. The existence check returns a scalar converted to Integer. Every other call returns
    ''' a DataSet through DataUtility.ExecuteDataSet and forwards table name (default "table0"),
    ''' connection, transaction and timeout unchanged.
    ''' </summary>
    Public Class PollPOSRegisterData

        Public Shared Function qryRENVATECPollPOSRegister_CheckRegisterNumberExists_Scalar(
            ByVal entityId As Long,
            ByVal registerNumber As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' CInt turns a Nothing scalar into 0 and throws on DBNull. Running this check and a
            ' later register insert under the same transaction keeps the two together.
            Return CInt(DataUtility.ExecuteScalar("qryRENVATECPollPOSRegister_CheckRegisterNumberExists", {New SqlParameter("@entityId", entityId), New SqlParameter("@registerNumber", registerNumber)}, Nothing, transaction))
        End Function

        Public Shared Function qryRENVATECPollPOSRegister_GetByEntityIDPollPOSID(
            ByVal entityID As Long,
            ByVal pollPOSID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Both ids are Long and are sent as bigint, bound to @entityID and @pollPOSID.
            Return DataUtility.ExecuteDataSet("qryRENVATECPollPOSRegister_GetByEntityIDPollPOSID", {New SqlParameter("@entityID", entityID), New SqlParameter("@pollPOSID", pollPOSID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECPollPOSRegister_GetByPollPOSIDRegisterID(
            ByVal pollPosId As Integer,
            ByVal registerId As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Unlike the other lookups in this class, both ids here are Integer and go as int, so
            ' ids above Integer.MaxValue cannot be passed.
            Return DataUtility.ExecuteDataSet("qryRENVATECPollPOSRegister_GetByPollPOSIDRegisterID", {New SqlParameter("@pollPosId", pollPosId), New SqlParameter("@registerId", registerId)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECPollPOSRegister_GetRegistersByEntityID(
            ByVal entityID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Only the entity id is sent, so the result covers the registers of that entity
            ' without a poll record filter.
            Return DataUtility.ExecuteDataSet("qryRENVATECPollPOSRegister_GetRegistersByEntityID", {New SqlParameter("@entityID", entityID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECPollPOSRegister_GetRegistersByID(
            ByVal entityID As Long,
            ByVal registerID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' entityID and registerID are sent together, both as bigint, so the register id is
            ' looked up within one entity.
            Return DataUtility.ExecuteDataSet("qryRENVATECPollPOSRegister_GetRegistersByID", {New SqlParameter("@entityID", entityID), New SqlParameter("@registerID", registerID)}, tableName, connection, transaction, timeout)
        End Function
    End Class

End Namespace
