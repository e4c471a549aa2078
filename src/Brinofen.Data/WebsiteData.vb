Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class WebsiteData

        ''' <summary>
        ''' Streaming form that returns an open reader the caller must dispose; pass a transaction
        ''' to read inside it.
        ''' </summary>
        Public Shared Function qryMMSWebsite_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSWebsite_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Buffered form that loads the whole result into a DataSet. tableName, connection,
        ''' transaction and timeout are forwarded unchanged to ExecuteDataSet, with tableName
        ''' defaulting to table0.
        ''' </summary>
        Public Shared Function qryMMSWebsite_SelectAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSWebsite_SelectAll", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function
    End Class

End Namespace
