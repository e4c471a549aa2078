Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' A Module, so every function is shared and can be called as ItemGroupData.Name. It holds no
    ''' state, and each function only builds SqlParameter objects and hands a stored procedure name
    ''' and an optional SqlTransaction to DataUtility.
    ''' </summary>
    Public Module ItemGroupData

        ''' <summary>
        ''' Returns an open IDataReader that the caller owns and must close or dispose, as
        ''' ItemRepository does with Using. Both IDs are typed Long values, so they are always sent
        ''' with a value.
        ''' </summary>
        Public Function qryMMSItemGroup_ListByVendorIDEntityID_Reader(
            ByVal vendorID As Long,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItemGroup_ListByVendorIDEntityID", {New SqlParameter("@vendorID", vendorID), New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' An empty SqlParameter array is passed rather than Nothing, so DataUtility always
        ''' receives a real, zero-length parameter list.
        ''' </summary>
        Public Function qryRENVATECItemGroup_BOMListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECItemGroup_BOMListAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' inventoryUpdateMethod is a String, so this call cannot send SQL NULL. A Nothing argument
        ''' leaves the parameter's value unset, and ADO.NET then omits the parameter rather than
        ''' sending NULL.
        ''' </summary>
        Public Function qryRENVATECItemGroup_BOMListByUpdateMethod_Reader(
            ByVal inventoryUpdateMethod As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECItemGroup_BOMListByUpdateMethod", {New SqlParameter("@inventoryUpdateMethod", inventoryUpdateMethod)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECItemGroup_GetByGroup_Reader(
            ByVal itemGroup As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECItemGroup_GetByGroup", {New SqlParameter("@itemGroup", itemGroup)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECItemGroup_GetByID_Reader(
            ByVal itemGroupId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECItemGroup_GetByID", {New SqlParameter("@itemGroupId", itemGroupId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' itemGroup and description are Object, so a caller can pass DBNull.Value to send SQL
        ''' NULL, while Nothing leaves that parameter unsent. The Integer returned is
        ''' DataUtility.ExecuteNonQuery's result, passed on unchanged.
        ''' </summary>
        Public Function qryRENVATECItemGroup_Insert(
            ByVal itemGroup As Object,
            ByVal description As Object,
            ByRef itemGroupID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' @itemGroupID is built on its own and declared as BigInt InputOutput so the value the
            ' procedure writes to it can be read back. It starts with whatever the caller passed
            ' in itemGroupID.
            Dim itemGroupIDParameter As New SqlParameter("@itemGroupID", SqlDbType.BigInt) With {.Direction = ParameterDirection.InputOutput, .Value = itemGroupID}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECItemGroup_Insert", {
                New SqlParameter("@itemGroup", itemGroup),
                New SqlParameter("@description", description),
                itemGroupIDParameter}, Nothing, transaction)
            ' Output values are only available after ExecuteNonQuery returns, so this read must
            ' stay after the call. The ByRef argument then holds whatever the procedure assigned
            ' to @itemGroupID, boxed as Object.
            itemGroupID = itemGroupIDParameter.Value
            Return result
        End Function

        ''' <summary>
        ''' The DataSet variants take tableName (default "table0"), an optional connection and an
        ''' optional transaction, and forward all three to DataUtility.ExecuteDataSet. ListAll and
        ''' ListAll_Reader run the same procedure: one buffers the rows, the other streams them.
        ''' </summary>
        Public Function qryRENVATECItemGroup_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECItemGroup_ListAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        Public Function qryRENVATECItemGroup_ListAll_Exclude(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECItemGroup_ListAll_Exclude", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        Public Function qryRENVATECItemGroup_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECItemGroup_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryRENVATECItemGroup_ListAvailableAcrossEntities(
            ByVal fromEntityID As Long,
            ByVal toEntityID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECItemGroup_ListAvailableAcrossEntities", {New SqlParameter("@fromEntityID", fromEntityID), New SqlParameter("@toEntityID", toEntityID)}, tableName, connection, transaction)
        End Function

        Public Function qryRENVATECItemGroup_ListAvailableWasteForEntity_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECItemGroup_ListAvailableWasteForEntity", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECItemGroup_ListByItemGroup(
            ByVal itemGroup As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECItemGroup_ListByItemGroup", {New SqlParameter("@itemGroup", itemGroup)}, tableName, connection, transaction)
        End Function

        Public Function qryRENVATECItemGroup_Update(
            ByVal itemGroupID As Object,
            ByVal itemGroup As Object,
            ByVal description As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECItemGroup_Update", {
                New SqlParameter("@itemGroupID", itemGroupID),
                New SqlParameter("@itemGroup", itemGroup),
                New SqlParameter("@description", description)}, Nothing, transaction)
        End Function
    End Module

End Namespace
