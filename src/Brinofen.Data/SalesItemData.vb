Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' This declaration merges with the Partial SalesItemData declaration in the inventory file, so
    ''' both sets of shared methods belong to one class.
    ''' </summary>
    Public Class SalesItemData

        ''' <summary>
        ''' applyGST is an Integer here, sent as int, whereas qryMMSSalesItemDept_UpdateAll takes a
        ''' Boolean, sent as bit. Callers converting between the two should note that CInt(True) is
        ''' -1 in Visual Basic, not 1.
        ''' </summary>
        Public Shared Function qryMMSSalesItemDept_InsertAndGetID(
            ByVal salesItemDept As String,
            ByVal description As String,
            ByVal applyGST As Integer,
            ByVal sortCode As Integer,
            ByVal status As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Results come back as a DataSet, in a table named by tableName, rather than as a
            ' scalar. The timeout is forwarded to DataUtility.
            Return DataUtility.ExecuteDataSet("qryMMSSalesItemDept_InsertAndGetID", {
                New SqlParameter("@salesItemDept", salesItemDept),
                New SqlParameter("@description", description),
                New SqlParameter("@applyGST", applyGST),
                New SqlParameter("@sortCode", sortCode),
                New SqlParameter("@status", status)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSSalesItemDept_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' An empty parameter array is sent instead of Nothing, so the helper always receives
            ' an array.
            Return DataUtility.ExecuteDataSet("qryMMSSalesItemDept_ListAll", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' sortCode is Object, so a caller can pass either a number or DBNull.Value to store NULL.
        ''' The parameter type is inferred from the runtime value. A Nothing sortCode leaves the
        ''' parameter unsupplied rather than NULL.
        ''' </summary>
        Public Shared Function qryMMSSalesItemDept_UpdateAll(
            ByVal salesItemDeptID As Long,
            ByVal salesItemDept As String,
            ByVal description As String,
            ByVal applyGST As Boolean,
            ByVal sortCode As Object,
            ByVal status As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSSalesItemDept_UpdateAll", {
                New SqlParameter("@salesItemDeptID", salesItemDeptID),
                New SqlParameter("@salesItemDept", salesItemDept),
                New SqlParameter("@description", description),
                New SqlParameter("@applyGST", applyGST),
                New SqlParameter("@sortCode", sortCode),
                New SqlParameter("@status", status)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' status and applyGST are Integer here, as in the department insert. salesItemDeptID links
        ''' the new category to a department, and the result comes back in a DataSet.
        ''' </summary>
        Public Shared Function qryRENVATECItemSalesCategory_InsertAndGetID(
            ByVal posDepartmentCode As String,
            ByVal itemSalesCategory As String,
            ByVal description As String,
            ByVal status As Integer,
            ByVal applyGST As Integer,
            ByVal sortCode As Integer,
            ByVal salesItemDeptID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECItemSalesCategory_InsertAndGetID", {
                New SqlParameter("@posDepartmentCode", posDepartmentCode),
                New SqlParameter("@itemSalesCategory", itemSalesCategory),
                New SqlParameter("@description", description),
                New SqlParameter("@status", status),
                New SqlParameter("@applyGST", applyGST),
                New SqlParameter("@sortCode", sortCode),
                New SqlParameter("@salesItemDeptID", salesItemDeptID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' deptId is an Integer, while department IDs are Long elsewhere in this class. A value
        ''' above 2147483647 cannot be passed here. The caller disposes the reader.
        ''' </summary>
        Public Shared Function qryRENVATECItemSalesCategory_ListByDepartmentID_Reader(
            ByVal deptId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECItemSalesCategory_ListByDepartmentID", {New SqlParameter("@deptId", deptId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The order here is status, sortCode, applyGST, whereas the insert takes status, applyGST,
        ''' sortCode. applyGST is Boolean here, and sortCode again accepts DBNull.Value through
        ''' Object.
        ''' </summary>
        Public Shared Function qryRENVATECItemSalesCategory_Update(
            ByVal itemSalesCategoryID As Long,
            ByVal posDepartmentCode As String,
            ByVal itemSalesCategory As String,
            ByVal description As String,
            ByVal status As Integer,
            ByVal sortCode As Object,
            ByVal applyGST As Boolean,
            ByVal salesItemDeptID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECItemSalesCategory_Update", {
                New SqlParameter("@itemSalesCategoryID", itemSalesCategoryID),
                New SqlParameter("@posDepartmentCode", posDepartmentCode),
                New SqlParameter("@itemSalesCategory", itemSalesCategory),
                New SqlParameter("@description", description),
                New SqlParameter("@status", status),
                New SqlParameter("@sortCode", sortCode),
                New SqlParameter("@applyGST", applyGST),
                New SqlParameter("@salesItemDeptID", salesItemDeptID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSSalesItem_GetByID_Reader(
            ByVal salesItemId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The caller must close or dispose the returned reader, as with every _Reader method
            ' here.
            Return DataUtility.ExecuteReader("qryMMSSalesItem_GetByID", {New SqlParameter("@salesItemId", salesItemId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSSalesItem_GetBySalesItemCodeOptimized_Reader(
            ByVal salesItemCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' This sends the same single @salesItemCode parameter as
            ' qryMMSSalesItem_GetBySalesItemCode below, but runs a different procedure.
            Return DataUtility.ExecuteReader("qryMMSSalesItem_GetBySalesItemCodeOptimized", {New SqlParameter("@salesItemCode", salesItemCode)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSSalesItem_GetBySalesItemCode_Reader(
            ByVal salesItemCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSSalesItem_GetBySalesItemCode", {New SqlParameter("@salesItemCode", salesItemCode)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSSalesItem_GetPollingInfo_Reader(
            ByVal salesItemId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSSalesItem_GetPollingInfo", {New SqlParameter("@salesItemId", salesItemId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The parameters come from RepositoryMapper.Parameters with the prefix "salesItem", the
        ''' same call Update makes. Insert and Update therefore share one mapping of the object's
        ''' values.
        ''' </summary>
        Public Shared Function qryMMSSalesItem_Insert_Scalar(
            ByVal salesItem As SalesItem,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            ' The scalar is returned as Object with no conversion. The caller must handle Nothing
            ' or DBNull and cast to the numeric type it expects.
            Return DataUtility.ExecuteScalar("qryMMSSalesItem_Insert", RepositoryMapper.Parameters("salesItem", salesItem), Nothing, transaction)
        End Function

        Public Shared Function qryMMSSalesItem_Update(
            ByVal salesItem As SalesItem,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSSalesItem_Update", RepositoryMapper.Parameters("salesItem", salesItem), Nothing, transaction)
        End Function

        ''' <summary>
        ''' All four costs are Double and go as separate float parameters. They are not summed or
        ''' checked here.
        ''' </summary>
        Public Shared Function qryMMSSalesItem_UpdateCostFromRecipe(
            ByVal salesItemId As Long,
            ByVal foodCost As Double,
            ByVal wasteCost As Double,
            ByVal labourCost As Double,
            ByVal packagingCost As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSSalesItem_UpdateCostFromRecipe", {
                New SqlParameter("@salesItemId", salesItemId),
                New SqlParameter("@foodCost", foodCost),
                New SqlParameter("@wasteCost", wasteCost),
                New SqlParameter("@labourCost", labourCost),
                New SqlParameter("@packagingCost", packagingCost)}, Nothing, transaction)
        End Function
    End Class

End Namespace
