Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Inventory.Reporting

    Public Class ReportingData

        ''' <summary>
        ''' Looks up one record by its Long id and returns an open reader, which the caller owns and
        ''' must dispose after reading.
        ''' </summary>
        Public Shared Function qryRENVATECReportData_TransactionTransferByID_Reader(
            ByVal id As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECReportData_TransactionTransferByID", {New SqlParameter("@id", id)}, Nothing, transaction)
        End Function
    End Class

End Namespace
