Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Holds only Shared functions and no fields, so it is used without an instance. Each function
    ''' wraps one stored procedure call through DataUtility.
    ''' </summary>
    Public Class ItemSubGroupData

        Public Shared Function qryMMSItemSubGroup_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItemSubGroup_ListAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' CInt converts whatever ExecuteScalar yields: Nothing becomes 0, a numeric 1 stays 1, and
        ''' DBNull.Value raises InvalidCastException. excludeItemSubGroupID is a Long, so it is
        ''' always sent with a value.
        ''' </summary>
        Public Shared Function qryRENVATECItemSubGroup_CheckExists_Scalar(
            ByVal itemSubGroup As String,
            ByVal excludeItemSubGroupID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryRENVATECItemSubGroup_CheckExists", {
                New SqlParameter("@itemSubGroup", itemSubGroup),
                New SqlParameter("@excludeItemSubGroupID", excludeItemSubGroupID)}, Nothing, transaction))
        End Function

        Public Shared Function qryRENVATECItemSubGroup_GetByID_Reader(
            ByVal itemSubGroupId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECItemSubGroup_GetByID", {New SqlParameter("@itemSubGroupId", itemSubGroupId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' This and qryRENVATECItemSubGroup_GetByItemSubGroup_Reader run the same procedure with
        ''' the same single parameter. Use the DataSet form when the rows must outlive the
        ''' connection.
        ''' </summary>
        Public Shared Function qryRENVATECItemSubGroup_GetByItemSubGroup(
            ByVal itemSubGroup As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECItemSubGroup_GetByItemSubGroup", {New SqlParameter("@itemSubGroup", itemSubGroup)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' The reader stays open after return, and the caller must dispose it, for example with
        ''' Using.
        ''' </summary>
        Public Shared Function qryRENVATECItemSubGroup_GetByItemSubGroup_Reader(
            ByVal itemSubGroup As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECItemSubGroup_GetByItemSubGroup", {New SqlParameter("@itemSubGroup", itemSubGroup)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECItemSubGroup_GetBySubItemGroupGroupID(
            ByVal itemSubGroup As String,
            ByVal groupID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECItemSubGroup_GetBySubItemGroupGroupID", {New SqlParameter("@itemSubGroup", itemSubGroup), New SqlParameter("@groupID", groupID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' itemSubGroupID is a plain ByVal input here. Unlike qryRENVATECItemGroup_Insert, no value
        ''' is written back to the caller after the call.
        ''' </summary>
        Public Shared Function qryRENVATECItemSubGroup_Insert(
            ByVal itemSubGroup As Object,
            ByVal description As Object,
            ByVal itemSubGroupID As Object,
            ByVal groupID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECItemSubGroup_Insert", {
                New SqlParameter("@itemSubGroup", itemSubGroup),
                New SqlParameter("@description", description),
                New SqlParameter("@itemSubGroupID", itemSubGroupID),
                New SqlParameter("@groupID", groupID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECItemSubGroup_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECItemSubGroup_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same four values as the insert, with the ID moved first. Pass DBNull.Value in
        ''' any Object argument to send SQL NULL, since Nothing leaves that parameter unsent.
        ''' </summary>
        Public Shared Function qryRENVATECItemSubGroup_Update(
            ByVal itemSubGroupID As Object,
            ByVal itemSubGroup As Object,
            ByVal description As Object,
            ByVal groupID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECItemSubGroup_Update", {
                New SqlParameter("@itemSubGroupID", itemSubGroupID),
                New SqlParameter("@itemSubGroup", itemSubGroup),
                New SqlParameter("@description", description),
                New SqlParameter("@groupID", groupID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
