Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Lists every printer as a DataSet by calling DataUtility.ExecuteDataSet with an empty
    ''' parameter array, forwarding table name (default "table0"), connection, transaction and
    ''' timeout unchanged.
    ''' </summary>
    Public Class PrinterData

        Public Shared Function qryRENVATECPrinter_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECPrinter_ListAll", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function
    End Class

End Namespace
