Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Stocktake-group lookups, each offered in two forms. The DataSet variant accepts a table
    ''' name, connection, transaction and timeout. The reader variant accepts only a transaction.
    ''' </summary>
    Public Class StocktakeGroupData

        Public Shared Function qryRENVATECStocktakeGroup_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' An empty parameter array is passed rather than Nothing, so the procedure is called
            ' with no arguments. timeout is forwarded unchanged to DataUtility.
            Return DataUtility.ExecuteDataSet("qryRENVATECStocktakeGroup_ListAll", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECStocktakeGroup_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Unlike the DataSet variant, no timeout reaches DataUtility from here. The open
            ' reader belongs to the caller to dispose.
            Return DataUtility.ExecuteReader("qryRENVATECStocktakeGroup_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECStocktakeGroup_ListByStocktakeGroup(
            ByVal stocktakeGroup As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' If stocktakeGroup is Nothing, the parameter's Value is null, and ADO.NET does not
            ' send such a parameter, so the procedure's default applies or the call fails. To send
            ' SQL NULL, pass DBNull.Value.
            Return DataUtility.ExecuteDataSet("qryRENVATECStocktakeGroup_ListByStocktakeGroup", {New SqlParameter("@stocktakeGroup", stocktakeGroup)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECStocktakeGroup_ListByStocktakeGroup_Reader(
            ByVal stocktakeGroup As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECStocktakeGroup_ListByStocktakeGroup", {New SqlParameter("@stocktakeGroup", stocktakeGroup)}, Nothing, transaction)
        End Function
    End Class

End Namespace
