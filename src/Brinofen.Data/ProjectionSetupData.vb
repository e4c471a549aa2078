Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module ProjectionSetupData

        ''' <summary>
        ''' Fetches projection setup rows for one date and entity as a DataSet; the Date is sent as
        ''' a SQL datetime and the Integer entity id as int.
        ''' </summary>
        Public Function qryMMSProjectionSetup_GetAllData(
            ByVal dt As Date,
            ByVal entityid As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' The caller's table name, connection, transaction and timeout all reach
            ' ExecuteDataSet unchanged.
            Return DataUtility.ExecuteDataSet("qryMMSProjectionSetup_GetAllData", {New SqlParameter("@dt", dt), New SqlParameter("@entityid", entityid)}, tableName, connection, transaction, timeout)
        End Function
    End Module

End Namespace
