Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class SecurityCategoryData

        ''' <summary>
        ''' Lists security categories into a DataSet without any filter argument; tableName,
        ''' connection and transaction are forwarded unchanged.
        ''' </summary>
        Public Shared Function qryMMSSecurityCategory_SelectAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSSecurityCategory_SelectAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function
    End Class

End Namespace
