Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Stateless shared methods that each call one stored procedure through DataUtility, with the
    ''' parameter list built by RepositoryMapper.Parameters instead of by hand.
    ''' </summary>
    Public Class TransactionSummaryData

        ''' <summary>
        ''' The whole correction object goes in under the single name "dataCorrection", and
        ''' RepositoryMapper turns it into SQL parameters. The integer from ExecuteNonQuery is
        ''' returned unchanged.
        ''' </summary>
        Public Shared Function qryMMSTransactionSummary_DataCorrection(
            ByVal dataCorrection As TransactionDataCorrection,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSummary_DataCorrection", RepositoryMapper.Parameters("dataCorrection", dataCorrection), Nothing, transaction)
        End Function

        ''' <summary>
        ''' The names in the comma-separated string are listed in the same order as the values after
        ''' them, so keep both in step when adding a parameter. Nothing here closes the returned
        ''' reader, so the caller must dispose it.
        ''' </summary>
        Public Shared Function qryMMSTransactionSummary_ListTaxExempt_Reader(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionSummary_ListTaxExempt", RepositoryMapper.Parameters("entityID,startDate,endDate", entityID, startDate, endDate), Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionSummary_ListPosTransactionIDs_Reader(
            ByVal entityID As Long,
            ByVal businessDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Same pattern as the tax-exempt reader: the two names "entityID,businessDay" line up
            ' with the two values that follow.
            Return DataUtility.ExecuteReader("qryMMSTransactionSummary_ListPosTransactionIDs", RepositoryMapper.Parameters("entityID,businessDay", entityID, businessDay), Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns the raw Object from ExecuteScalar without conversion, so the caller must handle
        ''' Nothing, DBNull or whatever type the procedure produces.
        ''' </summary>
        Public Shared Function qryMMSTransactionSummary_InsertImportAdjustment_Scalar(
            ByVal adjustment As SalesAdjustmentImport,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("qryMMSTransactionSummary_InsertImportAdjustment", RepositoryMapper.Parameters("adjustment", adjustment), Nothing, transaction)
        End Function

    End Class

End Namespace
