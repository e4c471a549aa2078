Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class TaskData

        Public Shared Function qryMMSTask_ListDataImports_Reader(
            ByVal taskID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Sends taskID as a 64-bit integer. The returned reader stays open until the caller
            ' disposes it.
            Return DataUtility.ExecuteReader("qryMMSTask_ListDataImports", {New SqlParameter("@taskID", taskID)}, Nothing, transaction)
        End Function

    End Class

End Namespace
