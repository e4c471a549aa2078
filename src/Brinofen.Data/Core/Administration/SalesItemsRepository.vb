Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Administration

    ''' <summary>
    ''' Covers two kinds of record, POS departments and sales item groups. The list and find methods
    ''' return a DataSet, and the update and insert return the Integer from ExecuteNonQuery.
    ''' </summary>
    Public Class SalesItemsRepository

        Public Shared Function PosDepartment_FindItemAny(
            ByVal group As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("PosDepartment_FindItemAny", {New SqlParameter("@group", group)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Lists without a filter: an empty parameter array goes to ExecuteDataSet, with tableName
        ''' defaulting to "table0".
        ''' </summary>
        Public Shared Function PosDepartment_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("PosDepartment_ListAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        Public Shared Function PosDepartment_Update(
            ByVal id As Long,
            ByVal name As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("PosDepartment_Update", {New SqlParameter("@id", id), New SqlParameter("@name", name)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Unlike PosDepartment_FindItemAny, this sends both the Long ID and the name. ADO.NET
        ''' infers the ID as BigInt and the name as NVarChar.
        ''' </summary>
        Public Shared Function qryMMSPosDepartment_FindItem(
            ByVal id As Long,
            ByVal name As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSPosDepartment_FindItem", {New SqlParameter("@id", id), New SqlParameter("@name", name)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' The department name is the only parameter and no ID is sent. The Integer result is
        ''' whatever ExecuteNonQuery reports, not a new key.
        ''' </summary>
        Public Shared Function qryMMSPosDepartment_Insert(
            ByVal departmentName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSPosDepartment_Insert", {New SqlParameter("@departmentName", departmentName)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSSalesItemGroup_FindItem(
            ByVal id As Long,
            ByVal group As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSSalesItemGroup_FindItem", {New SqlParameter("@id", id), New SqlParameter("@group", group)}, tableName, connection, transaction)
        End Function

        Public Shared Function SalesItemGroup_FindItemAny(
            ByVal group As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("SalesItemGroup_FindItemAny", {New SqlParameter("@group", group)}, tableName, connection, transaction)
        End Function
    End Class

End Namespace
