Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Two queries with identical arguments: an entity and a date range. Both forward tableName,
    ''' connection, transaction and timeout.
    ''' </summary>
    Public Class SalesGeneralData

        ''' <summary>
        ''' startDate and endDate are sent exactly as given, time of day included. Nothing here
        ''' rounds them to whole days, so whether the range covers all of endDate depends on the
        ''' time the caller puts in it.
        ''' </summary>
        Public Shared Function qryRENVATECSalesGeneral_Variance(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECSalesGeneral_Variance", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Mirrors the Variance method argument for argument and differs only in the query name.
        ''' Calling both with the same values gives the two results over one identical range.
        ''' </summary>
        Public Shared Function qryRENVATECSalesGeneral_VariancePercent(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECSalesGeneral_VariancePercent", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function
    End Class

End Namespace
