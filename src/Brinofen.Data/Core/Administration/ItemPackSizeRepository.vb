Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Administration

    ''' <summary>
    ''' Holds stateless shared wrappers over DataUtility for pack-size records, so each call stands
    ''' on its own and the class never needs an instance.
    ''' </summary>
    Public Class ItemPackSizeRepository

        ''' <summary>
        ''' Takes no ID, only the pack size text and description. Nothing is passed in the
        ''' connection slot, so the optional transaction is the only way to tie this insert to other
        ''' work. The Integer returned is whatever DataUtility.ExecuteNonQuery reports.
        ''' </summary>
        Public Shared Function SalesItemPackSize_Insert(
            ByVal salesItemPackSize As String,
            ByVal description As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("SalesItemPackSize_Insert", {
                New SqlParameter("@salesItemPackSize", salesItemPackSize),
                New SqlParameter("@description", description)}, Nothing, transaction)
        End Function

        Public Shared Function SalesItemPackSize_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("SalesItemPackSize_ListAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Has the same shape as the insert, plus the Long ID, which ADO.NET infers as a BigInt
        ''' parameter. The three values go out in the order they are declared.
        ''' </summary>
        Public Shared Function SalesItemPackSize_Update(
            ByVal salesItemPackSizeID As Long,
            ByVal salesItemPackSize As String,
            ByVal description As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("SalesItemPackSize_Update", {
                New SqlParameter("@salesItemPackSizeID", salesItemPackSizeID),
                New SqlParameter("@salesItemPackSize", salesItemPackSize),
                New SqlParameter("@description", description)}, Nothing, transaction)
        End Function
    End Class

End Namespace
