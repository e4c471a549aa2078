Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps group, group-map and group-user procedures in three shapes: _Reader methods return an
    ''' open IDataReader, DataSet methods buffer whole results, and the write or check methods
    ''' return ExecuteNonQuery's Integer result.
    ''' </summary>
    Public Class GroupData

        ''' <summary>
        ''' Reader methods pass Nothing for the connection and no timeout; the caller owns the
        ''' returned reader and should dispose it, since an open reader keeps its connection busy.
        ''' </summary>
        Public Shared Function qryMMSGroupMap_GetByGroupMapID_Reader(
            ByVal groupMapID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSGroupMap_GetByGroupMapID", {New SqlParameter("@groupMapID", groupMapID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSGroupMap_GetDetails_Reader(
            ByVal mapField As Integer,
            ByVal mapBit As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' mapField goes out as an Int and mapBit as a BigInt parameter, inferred from their
            ' Integer and Long types.
            Return DataUtility.ExecuteReader("qryMMSGroupMap_GetDetails", {New SqlParameter("@mapField", mapField), New SqlParameter("@mapBit", mapBit)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Unlike the other DataSet methods here it takes no timeout, so none is forwarded; a
        ''' Nothing proprietaryKey leaves that parameter unsent instead of sending NULL.
        ''' </summary>
        Public Shared Function qryMMSGroupMap_SelectByCategory(
            ByVal securityCategoryID As Integer,
            ByVal proprietaryKey As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSGroupMap_SelectByCategory", {
                New SqlParameter("@securityCategoryID", securityCategoryID),
                New SqlParameter("@proprietaryKey", proprietaryKey)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSGroupUser_Delete(
            ByVal groupUserID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Takes a timeout, unlike the reader methods, but still passes Nothing for the
            ' connection.
            Return DataUtility.ExecuteNonQuery("qryMMSGroupUser_Delete", {New SqlParameter("@groupUserID", groupUserID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSGroupUser_Find(
            ByVal userID As Long,
            ByVal groupID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Both IDs travel as BigInt parameters; the DataSet holds whatever rows the procedure
            ' selects for that pair.
            Return DataUtility.ExecuteDataSet("qryMMSGroupUser_Find", {New SqlParameter("@userID", userID), New SqlParameter("@groupID", groupID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSGroupUser_GetByGroupUserId_Reader(
            ByVal groupUserId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSGroupUser_GetByGroupUserId", {New SqlParameter("@groupUserId", groupUserId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSGroupUser_Insert(
            ByVal userID As Long,
            ByVal groupID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Uses the same userID and groupID pair as qryMMSGroupUser_Find, both sent as BigInt.
            Return DataUtility.ExecuteNonQuery("qryMMSGroupUser_Insert", {New SqlParameter("@userID", userID), New SqlParameter("@groupID", groupID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Reports membership through the ByRef isInGroup, while the return value stays
        ''' ExecuteNonQuery's Integer result.
        ''' </summary>
        Public Shared Function qryMMSGroupUser_IsUserInGroup(
            ByVal userID As Long,
            ByVal groupList As Object,
            ByRef isInGroup As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Building the parameter from the Boolean makes SqlClient infer a Bit type; with
            ' Direction Output the starting value is not sent and only fixes that type.
            Dim isInGroupParameter As New SqlParameter("@isInGroup", isInGroup) With {.Direction = ParameterDirection.Output}
            ' groupList is typed Object, so its SQL type is inferred from whatever runtime value
            ' the caller passes.
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSGroupUser_IsUserInGroup", {New SqlParameter("@userID", userID), New SqlParameter("@groupList", groupList), isInGroupParameter}, Nothing, transaction, timeout)
            ' The output value is read only after the command has run; a DBNull result becomes
            ' Nothing, which leaves isInGroup False, and any other value is converted to Boolean.
            isInGroup = If(IsDBNull(isInGroupParameter.Value), Nothing, isInGroupParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Calls the same procedure as qryMMSGroupUser_ListByUserID_Reader but buffers every row in
        ''' a DataSet instead of streaming them.
        ''' </summary>
        Public Shared Function qryMMSGroupUser_ListByUserID(
            ByVal userID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSGroupUser_ListByUserID", {New SqlParameter("@userID", userID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Streaming counterpart of qryMMSGroupUser_ListByUserID; the caller must dispose the
        ''' reader once it has read the rows.
        ''' </summary>
        Public Shared Function qryMMSGroupUser_ListByUserID_Reader(
            ByVal userID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSGroupUser_ListByUserID", {New SqlParameter("@userID", userID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSGroupUser_ListPermissionByUserID_Reader(
            ByVal userId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSGroupUser_ListPermissionByUserID", {New SqlParameter("@userId", userId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSGroupUser_NumberInGroup(
            ByVal groupID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSGroupUser_NumberInGroup", {New SqlParameter("@groupID", groupID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSUser_GetUsersInFranchiseeGroupByEntityID_Reader(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSUser_GetUsersInFranchiseeGroupByEntityID", {New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSGroup_GetByGroupID_Reader(
            ByVal groupID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSGroup_GetByGroupID", {New SqlParameter("@groupID", groupID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends no parameters, so any filtering is left to the procedure.
        ''' </summary>
        Public Shared Function qryMMSGroup_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSGroup_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function
    End Class

End Namespace
