Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Lists every count reason without taking any arguments and returns the open reader, which the
    ''' caller must dispose.
    ''' </summary>
    Public Class CountReasonData

        Public Shared Function qryMMSCountReason_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSCountReason_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function
    End Class

End Namespace
