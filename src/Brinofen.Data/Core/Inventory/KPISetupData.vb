Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Inventory

    ''' <summary>
    ''' Static wrappers for KPI categories, category subgroups and item classes; each group has
    ''' insert, list-all and update calls, and subgroups add a lookup and a second listing.
    ''' </summary>
    Public Class KPISetupData

        ''' <summary>
        ''' Sends only the name and returns the affected row count rather than a new id, so finding
        ''' the new row means listing again.
        ''' </summary>
        Public Shared Function qryMMSKPICategory_Insert(
            ByVal newCategory As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSKPICategory_Insert", {New SqlParameter("@newCategory", newCategory)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' tableName defaults to "table0" and goes to ExecuteDataSet with the optional connection
        ''' and transaction; callers reading the result should use the same table name.
        ''' </summary>
        Public Shared Function qryMMSKPICategory_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSKPICategory_ListAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Unlike insert, which sets only the name, update also sets the sort order and the
        ''' subgroup link for the row with this id.
        ''' </summary>
        Public Shared Function qryMMSKPICategory_Update(
            ByVal id As Long,
            ByVal newcategory As String,
            ByVal sortOrder As Integer,
            ByVal subGroupID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Parameter names are sent exactly as written, including the lowercase @newcategory,
            ' and must match the command's own names.
            Return DataUtility.ExecuteNonQuery("qryMMSKPICategory_Update", {
                New SqlParameter("@id", id),
                New SqlParameter("@newcategory", newcategory),
                New SqlParameter("@sortOrder", sortOrder),
                New SqlParameter("@subGroupID", subGroupID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSKPICategorySubGroup_FindItemAny(
            ByVal newItem As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSKPICategorySubGroup_FindItemAny", {New SqlParameter("@newItem", newItem)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Insert sets only the subgroup name; its sort order can be set afterwards through
        ''' qryMMSKPICategorySubGroup_Update.
        ''' </summary>
        Public Shared Function qryMMSKPICategorySubGroup_Insert(
            ByVal kpiCategorySubGroup As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSKPICategorySubGroup_Insert", {New SqlParameter("@kpiCategorySubGroup", kpiCategorySubGroup)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Plain listing of subgroups, with the same tableName default as the category list.
        ''' </summary>
        Public Shared Function qryMMSKPICategorySubGroup_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSKPICategorySubGroup_ListAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Runs its own command rather than filtering qryMMSKPICategorySubGroup_ListAll, so its
        ''' rows depend solely on that command.
        ''' </summary>
        Public Shared Function qryMMSKPICategorySubGroup_ListAllWithNotSet(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSKPICategorySubGroup_ListAllWithNotSet", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Subgroup update takes a name and a sort order but, unlike the category update, no parent
        ''' link.
        ''' </summary>
        Public Shared Function qryMMSKPICategorySubGroup_Update(
            ByVal id As Long,
            ByVal newcategorySubGroup As String,
            ByVal sortOrder As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSKPICategorySubGroup_Update", {
                New SqlParameter("@id", id),
                New SqlParameter("@newcategorySubGroup", newcategorySubGroup),
                New SqlParameter("@sortOrder", sortOrder)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Item class insert follows the same pattern: one name in, affected row count out.
        ''' </summary>
        Public Shared Function qryMMSKPIItemClass_Insert(
            ByVal kpiItemClass As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSKPIItemClass_Insert", {New SqlParameter("@kpiItemClass", kpiItemClass)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same defaults as the other list-all calls.
        ''' </summary>
        Public Shared Function qryMMSKPIItemClass_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSKPIItemClass_ListAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSKPIItemClass_Update(
            ByVal id As Long,
            ByVal newItem As String,
            ByVal sortOrder As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSKPIItemClass_Update", {
                New SqlParameter("@id", id),
                New SqlParameter("@newItem", newItem),
                New SqlParameter("@sortOrder", sortOrder)}, Nothing, transaction)
        End Function
    End Class

End Namespace
