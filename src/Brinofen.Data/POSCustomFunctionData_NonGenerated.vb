Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class POSCustomFunctionData_NonGenerated

        Public Shared Function qryMMSPOSCustomFunction(
            ByVal storedProcedureName As String,
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal periodNo As Integer,
            ByVal transactionDate As Date,
            ByVal registerID As Integer,
            ByVal pollPOSID As Long,
            ByVal pollAmount As Double,
            ByVal pollCount As Double,
            ByVal pollItemID As Long,
            ByVal pollItem As String,
            ByVal controlInfoID As Long,
            ByVal clerkID As Long,
            ByVal clerkName As String,
            ByVal reportType As String,
            ByVal subTypeDescription As String,
            ByVal customerID As String,
            ByVal shiftNumber As Long,
            ByVal businessDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Each argument maps to the parameter of the same name, and SQL types are inferred
            ' from CLR types: Long becomes bigint, Double float, Date datetime and String
            ' nvarchar. A String argument left as Nothing gives a parameter whose value ADO.NET
            ' does not send. The procedure then falls back to its default for that parameter, or
            ' fails if it has none.
            Return DataUtility.ExecuteNonQuery("qryMMSPOSCustomFunction", {
                New SqlParameter("@storedProcedureName", storedProcedureName),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@registerID", registerID),
                New SqlParameter("@pollPOSID", pollPOSID),
                New SqlParameter("@pollAmount", pollAmount),
                New SqlParameter("@pollCount", pollCount),
                New SqlParameter("@pollItemID", pollItemID),
                New SqlParameter("@pollItem", pollItem),
                New SqlParameter("@controlInfoID", controlInfoID),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@reportType", reportType),
                New SqlParameter("@subTypeDescription", subTypeDescription),
                New SqlParameter("@customerID", customerID),
                New SqlParameter("@shiftNumber", shiftNumber),
                New SqlParameter("@businessDay", businessDay)}, Nothing, transaction)
        End Function
    End Class

End Namespace
