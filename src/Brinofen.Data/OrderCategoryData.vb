Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Thin wrappers over the order-category stored procedures. Each method builds a SqlParameter
    ''' array and hands it, with a fixed procedure name, to DataUtility, which returns a count, an
    ''' open reader or a DataSet. Every method accepts an optional SqlTransaction so several calls
    ''' can share one transaction, and the DataSet methods also accept a connection. The
    ''' insert/update method is the only one that reads a value back, through an output parameter.
    ''' </summary>
    Public Class OrderCategoryData

        Public Shared Function qryMMSOrderCategory_Delete(
            ByVal orderCategory As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSOrderCategory_Delete", {New SqlParameter("@orderCategory", orderCategory)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSOrderCategory_GetByOrderCategory_Reader(
            ByVal orderCat As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Both category lookups send the text as @orderCat. The Before variant differs only in
            ' the procedure it calls.
            Return DataUtility.ExecuteReader("qryMMSOrderCategory_GetByOrderCategory", {New SqlParameter("@orderCat", orderCat)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSOrderCategory_GetOrderCategoryBefore_Reader(
            ByVal orderCat As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSOrderCategory_GetOrderCategoryBefore", {New SqlParameter("@orderCat", orderCat)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSOrderCategory_InsertUpdate(
            ByVal orderCategory As String,
            ByVal positionAfterOrderCategoryID As Integer,
            ByRef orderCategoryID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The Direction is Output so the procedure can hand back the id, and its Value is read
            ' only after the call below has returned.
            Dim orderCategoryIDParameter As New SqlParameter("@orderCategoryID", orderCategoryID) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSOrderCategory_InsertUpdate", {
                New SqlParameter("@orderCategory", orderCategory),
                New SqlParameter("@positionAfterOrderCategoryID", positionAfterOrderCategoryID),
                orderCategoryIDParameter}, Nothing, transaction)
            ' If the output is DBNull, the caller's ByRef variable ends up as 0, because Nothing
            ' converts to 0 for an Integer. Otherwise the returned object is converted to Integer.
            orderCategoryID = If(IsDBNull(orderCategoryIDParameter.Value), Nothing, orderCategoryIDParameter.Value)
            Return result
        End Function

        Public Shared Function qryMMSOrderCategory_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Runs the same procedure as ListAll_Reader. The tableName (default "table0") and the
            ' optional connection are forwarded to ExecuteDataSet.
            Return DataUtility.ExecuteDataSet("qryMMSOrderCategory_ListAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSOrderCategory_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSOrderCategory_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSOrderCategory_ListOrderTab(
            ByVal itransaction_num As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSOrderCategory_ListOrderTab", {New SqlParameter("@itransaction_num", itransaction_num)}, tableName, connection, transaction)
        End Function
    End Class

End Namespace
