Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Follows the same wrapper pattern as the other data classes. As a Module, though, its members
    ''' are implicitly Shared and can be called unqualified wherever Brinofen.Data is imported.
    ''' Several methods here also take a timeout, which is forwarded to DataUtility as the last
    ''' argument.
    ''' </summary>
    Public Module SalesSummaryData

        Public Function qryMMSSalesSummary_CheckLogExists_Reader(
            ByVal entityId As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSSalesSummary_CheckLogExists", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Streams summary rows for one entity between startDate and endDate. Whether the ends of
        ''' the range are inclusive is settled by the procedure, not here.
        ''' </summary>
        Public Function qryMMSSalesSummary_ListByDateRange_Reader(
            ByVal entityId As Integer,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSSalesSummary_ListByDateRange", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' DataSet form of the entity date-range listing. entityID is a Long here and goes as
        ''' bigint, while the _Reader form below takes an Integer and sends int to the same
        ''' procedure. The timeout is forwarded to ExecuteDataSet.
        ''' </summary>
        Public Function qryMMSSalesSummary_ListByEntityDateRange(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSSalesSummary_ListByEntityDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Reader form of the listing above; the returned reader is not closed here.
        ''' </summary>
        Public Function qryMMSSalesSummary_ListByEntityDateRange_Reader(
            ByVal entityId As Integer,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSSalesSummary_ListByEntityDateRange", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Saves a non-polled transaction summary through ExecuteNonQuery and returns an ID through
        ''' the ByRef transactionSummaryID. Amounts are Decimal and go as decimal; the customer
        ''' count and the register and period numbers go as int; fiscalYear is a String and goes as
        ''' nvarchar.
        ''' </summary>
        Public Function qryMMSTransactionSummary_SaveNonPolled(
            ByVal entityID As Long,
            ByVal transactionDate As DateTime,
            ByVal grossSales As Decimal,
            ByVal tax As Decimal,
            ByVal fullName As String,
            ByVal registerNumber As Integer,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal periodNo As Integer,
            ByVal fiscalYear As String,
            ByVal discounts As Decimal,
            ByVal customerCount As Integer,
            ByRef transactionSummaryID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Held in a local so its Value can be read once ExecuteNonQuery returns. The incoming
            ' transactionSummaryID is only its starting Value.
            Dim transactionSummaryIDParameter As New SqlParameter("@transactionSummaryID", transactionSummaryID) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSTransactionSummary_SaveNonPolled", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@grossSales", grossSales),
                New SqlParameter("@tax", tax),
                New SqlParameter("@fullName", fullName),
                New SqlParameter("@registerNumber", registerNumber),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@discounts", discounts),
                New SqlParameter("@customerCount", customerCount),
                transactionSummaryIDParameter}, Nothing, transaction)
            ' A NULL output becomes Nothing and therefore 0 in the Long; any other value converts
            ' implicitly, so 1234 gives 1234. The method returns the ExecuteNonQuery result, not
            ' the ID.
            transactionSummaryID = If(IsDBNull(transactionSummaryIDParameter.Value), Nothing, transactionSummaryIDParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Parameterless listing with the timeout forwarded; an empty array, not Nothing, is passed
        ''' for the parameters.
        ''' </summary>
        Public Function qryMMSWeeklyReturn_ListHyperLinks(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSWeeklyReturn_ListHyperLinks", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Each listOf argument is one String sent as nvarchar, so the caller has to pack any set
        ''' of values into these four strings before the call. entityID and usage go as single
        ''' values, and the timeout is forwarded.
        ''' </summary>
        Public Function qryRENVATECSalesSummaryColumns_Insert(
            ByVal entityID As Integer,
            ByVal listOfcolumnType As String,
            ByVal listOfformulaID As String,
            ByVal listOffieldName As String,
            ByVal listOfposition As String,
            ByVal usage As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECSalesSummaryColumns_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@listOfcolumnType", listOfcolumnType),
                New SqlParameter("@listOfformulaID", listOfformulaID),
                New SqlParameter("@listOffieldName", listOffieldName),
                New SqlParameter("@listOfposition", listOfposition),
                New SqlParameter("@usage", usage)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Reads the columns for an entity under one usage value, keyed by the same entityID and
        ''' usage pair that qryRENVATECSalesSummaryColumns_Insert sends.
        ''' </summary>
        Public Function qryRENVATECSalesSummaryColumns_ListByUsage_Reader(
            ByVal entityId As Integer,
            ByVal usage As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECSalesSummaryColumns_ListByUsage", {New SqlParameter("@entityId", entityId), New SqlParameter("@usage", usage)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes a String of entity IDs rather than one number, sent as nvarchar, so the caller
        ''' packs the IDs into a single string for this date-range read.
        ''' </summary>
        Public Function qryRENVATECSalesSummaryHO_ListByDateRange_Reader(
            ByVal listOfEntityId As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECSalesSummaryHO_ListByDateRange", {
                New SqlParameter("@listOfEntityId", listOfEntityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function
    End Module

End Namespace
