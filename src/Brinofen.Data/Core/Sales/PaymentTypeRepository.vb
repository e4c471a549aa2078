Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Sales

    ''' <summary>
    ''' Lists the payment types for one pollPosID and returns the reader still open, so the caller
    ''' must dispose it.
    ''' </summary>
    Public Class PaymentTypeRepository

        Public Shared Function ListByPollPosID_Reader(
            ByVal pollPosID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("ListByPollPosID", {New SqlParameter("@pollPosID", pollPosID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
