Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps the category and sales-item-department procedures. List methods return a DataSet
    ''' through DataUtility.ExecuteDataSet and take the caller's own connection and transaction.
    ''' Writes go through ExecuteNonQuery and the ID lookup goes through ExecuteScalar, and both of
    ''' those leave the third argument as Nothing. Each procedure name equals the method name,
    ''' except that the _Scalar suffix is dropped.
    ''' </summary>
    Public Class CategoryRepository

        Public Shared Function KPICategory_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' The procedure takes no parameters, so an empty array is passed rather than Nothing.
            ' tableName, connection and transaction are handed to ExecuteDataSet as supplied.
            Return DataUtility.ExecuteDataSet("KPICategory_ListAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        Public Shared Function qryItemSalesCategory_ListAllWithKPI(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Has the same shape as KPICategory_ListAll: no procedure parameters, and the
            ' remaining arguments are forwarded unchanged.
            Return DataUtility.ExecuteDataSet("qryItemSalesCategory_ListAllWithKPI", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        Public Shared Function qryItemSalesCategory_ListByDeptWithKPI(
            ByVal deptID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' deptID is the only value sent to the procedure. tableName, connection and
            ' transaction are forwarded exactly as the list-all variants forward them.
            Return DataUtility.ExecuteDataSet("qryItemSalesCategory_ListByDeptWithKPI", {New SqlParameter("@deptID", deptID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECItemSalesCategory_UpdateAll(
            ByVal itemSalesCategoryID As Long,
            ByVal posCode As String,
            ByVal itemSalesCategory As String,
            ByVal description As String,
            ByVal applyGST As Integer,
            ByVal kPICategoryID As Long,
            ByVal salesItemDeptID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' All seven values are passed by name. applyGST is an Integer rather than a Boolean,
            ' so SqlClient infers an int parameter for it. String values go in as given, and
            ' Nothing is not mapped to DBNull.Value here.
            Return DataUtility.ExecuteNonQuery("qryRENVATECItemSalesCategory_UpdateAll", {
                New SqlParameter("@itemSalesCategoryID", itemSalesCategoryID),
                New SqlParameter("@posCode", posCode),
                New SqlParameter("@itemSalesCategory", itemSalesCategory),
                New SqlParameter("@description", description),
                New SqlParameter("@applyGST", applyGST),
                New SqlParameter("@kPICategoryID", kPICategoryID),
                New SqlParameter("@salesItemDeptID", salesItemDeptID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECSalesItemDept_GetSalesItemDeptID_Scalar(
            ByVal salesItemDept As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            ' CLng converts ExecuteScalar's Object result. A result of Nothing becomes 0, while a
            ' DBNull result raises InvalidCastException instead of returning 0.
            Return CLng(DataUtility.ExecuteScalar("qryRENVATECSalesItemDept_GetSalesItemDeptID", {New SqlParameter("@salesItemDept", salesItemDept)}, Nothing, transaction))
        End Function

        Public Shared Function qryRENVATECSalesItemDept_Insert(
            ByVal salesItemDept As String,
            ByVal salesItemDeptDescription As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Only the code and description are sent, and no output parameter exists. A caller
            ' that needs the new row's ID has to fetch it separately, for example with
            ' qryRENVATECSalesItemDept_GetSalesItemDeptID_Scalar.
            Return DataUtility.ExecuteNonQuery("qryRENVATECSalesItemDept_Insert", {
                New SqlParameter("@salesItemDept", salesItemDept),
                New SqlParameter("@salesItemDeptDescription", salesItemDeptDescription)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECSalesItemDept_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Passes no procedure parameters. The result arrives in a DataSet under the tableName
            ' argument, with the caller's connection and transaction forwarded.
            Return DataUtility.ExecuteDataSet("qryRENVATECSalesItemDept_ListAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECSalesItemDept_Update(
            ByVal salesItemDeptID As Long,
            ByVal salesItemDept As String,
            ByVal salesItemDeptDescription As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' salesItemDeptID is sent alongside the new code and description. The Integer from
            ' DataUtility is returned unchanged.
            Return DataUtility.ExecuteNonQuery("qryRENVATECSalesItemDept_Update", {
                New SqlParameter("@salesItemDeptID", salesItemDeptID),
                New SqlParameter("@salesItemDept", salesItemDept),
                New SqlParameter("@salesItemDeptDescription", salesItemDeptDescription)}, Nothing, transaction)
        End Function
    End Class

End Namespace
