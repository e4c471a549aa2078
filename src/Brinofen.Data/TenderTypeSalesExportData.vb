Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Runs the named sales-by-tender export command for one entity and a start/end date pair
    ''' through DataUtility.ExecuteDataSet and returns the DataSet it builds.
    ''' </summary>
    Public Class TenderTypeSalesExportData

        Public Shared Function qryRENVATEC_XSLT_SalesItemByTender_PetrolLink_Reliance(
            ByVal entityID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' SqlParameter infers BigInt from the Long entityID and DateTime from both dates;
            ' tableName, connection, transaction and timeout are forwarded unchanged, so the 0
            ' default reaches DataUtility as 0.
            Return DataUtility.ExecuteDataSet("qryRENVATEC_XSLT_SalesItemByTender_PetrolLink_Reliance", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function
    End Class

End Namespace
