Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Financial

    ''' <summary>
    ''' This is the same class as the partial part that implements IFinancialGroupRepository; the
    ''' members here are Shared and build their own SqlParameter arrays.
    ''' </summary>
    Public Class FinancialGroupRepository

        ''' <summary>
        ''' Fills one DataSet table, named table0 unless tableName says otherwise, for one financial
        ''' type, entity and date; connection and transaction are optional and passed straight
        ''' through.
        ''' </summary>
        Public Shared Function FinancialGroup_ListByTypeEntityDate(
            ByVal financialTypeEnum As Short,
            ByVal entityId As Long,
            ByVal businessDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("FinancialGroup_ListByTypeEntityDate", {
                New SqlParameter("@financialTypeEnum", financialTypeEnum),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@businessDate", businessDate)}, tableName, connection, transaction)
        End Function

        Public Shared Function FinancialTypeGroup_ListAllByFinancialType(
            ByVal financialTypeEnum As Short,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Same DataSet pattern, filtered only by financial type; financialTypeEnum is Short,
            ' so it is sent as smallint.
            Return DataUtility.ExecuteDataSet("FinancialTypeGroup_ListAllByFinancialType", {New SqlParameter("@financialTypeEnum", financialTypeEnum)}, tableName, connection, transaction)
        End Function
    End Class

End Namespace
