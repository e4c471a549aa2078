Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class SAPData

        ''' <summary>
        ''' sequenceType is a Byte, sent as TinyInt, so only values 0 to 255 can be requested.
        ''' Running the call inside the caller's transaction ties its effect to that transaction's
        ''' commit or rollback.
        ''' </summary>
        Public Shared Function qryMMSSAPSequenceNo_Increment(
            ByVal sequenceType As Byte,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSSAPSequenceNo_Increment", {New SqlParameter("@sequenceType", sequenceType)}, tableName, connection, transaction, timeout)
        End Function
    End Class

End Namespace
