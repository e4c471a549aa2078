Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Lists all POS custom functions through a single stored procedure and returns an open reader
    ''' for the caller to dispose.
    ''' </summary>
    Public Class POSCustomFunctionData

        Public Shared Function qryMMSPOSCustomFunction_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSPOSCustomFunction_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function
    End Class

End Namespace
