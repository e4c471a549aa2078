Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' This is a Module, not a class, so its functions are shared by nature and can be called
    ''' unqualified once the namespace is imported. fiscalYear is typed differently across methods.
    ''' Delete, Insert and Update take it as Integer, sent as Int, while both readers and
    ''' ListManagers take it as String, sent as NVarChar. The same year must therefore be given as a
    ''' number to the writes and as text to the reads.
    ''' </summary>
    Public Module TransactionManagerShiftData

        ''' <summary>
        ''' Removes the manager shift record keyed by entity, fiscal year, period and employee. Its
        ''' argument order is the same as Insert's, so a caller can pass the same four values to
        ''' both.
        ''' </summary>
        Public Function qryRENVATECTransactionManagerShift_Delete(
            ByVal entityID As Long,
            ByVal fiscalYear As Integer,
            ByVal periodNo As Integer,
            ByVal employeeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionManagerShift_Delete", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@employeeID", employeeID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes exactly the Delete keys and carries no shift or rate values. Of the methods here,
        ''' those values are passed only by qryRENVATECTransactionManagerShift_Update.
        ''' </summary>
        Public Function qryRENVATECTransactionManagerShift_Insert(
            ByVal entityID As Long,
            ByVal fiscalYear As Integer,
            ByVal periodNo As Integer,
            ByVal employeeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionManagerShift_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@employeeID", employeeID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Returns an open reader for one employee within an entity, year and period, and the
        ''' caller must close it. fiscalYear is text here although Insert takes it as an Integer, so
        ''' callers working from the numeric year must convert it.
        ''' </summary>
        Public Function qryRENVATECTransactionManagerShift_ListByEntityYearPeriod_Reader(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            ByVal employeeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionManagerShift_ListByEntityYearPeriod", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@employeeID", employeeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Lists managers for an entity, year and period as a DataSet table named by tableName.
        ''' Unlike the reader above, it takes no employeeID and can use a connection the caller
        ''' supplies.
        ''' </summary>
        Public Function qryRENVATECTransactionManagerShift_ListManagers(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionManagerShift_ListManagers", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Works like the per-employee reader but without employeeID, so only entity, year and
        ''' period are sent. The caller must close the returned reader.
        ''' </summary>
        Public Function qryRENVATECTransactionManagerShift_ListTotalHourByEntityYearPeriod_Reader(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionManagerShift_ListTotalHourByEntityYearPeriod", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Writes fourteen shift values and fourteen rates, with shiftN paired with rateN by name,
        ''' all sent as Decimal, while shiftType goes as Int. Here employeeID comes before
        ''' fiscalYear, whereas Delete and Insert put fiscalYear first. Callers reusing those
        ''' argument lists positionally must reorder them or use named arguments.
        ''' </summary>
        Public Function qryRENVATECTransactionManagerShift_Update(
            ByVal entityID As Long,
            ByVal employeeID As Long,
            ByVal fiscalYear As Integer,
            ByVal periodNo As Integer,
            ByVal shiftType As Integer,
            ByVal shift1 As Decimal,
            ByVal shift2 As Decimal,
            ByVal shift3 As Decimal,
            ByVal shift4 As Decimal,
            ByVal shift5 As Decimal,
            ByVal shift6 As Decimal,
            ByVal shift7 As Decimal,
            ByVal shift8 As Decimal,
            ByVal shift9 As Decimal,
            ByVal shift10 As Decimal,
            ByVal shift11 As Decimal,
            ByVal shift12 As Decimal,
            ByVal shift13 As Decimal,
            ByVal shift14 As Decimal,
            ByVal rate1 As Decimal,
            ByVal rate2 As Decimal,
            ByVal rate3 As Decimal,
            ByVal rate4 As Decimal,
            ByVal rate5 As Decimal,
            ByVal rate6 As Decimal,
            ByVal rate7 As Decimal,
            ByVal rate8 As Decimal,
            ByVal rate9 As Decimal,
            ByVal rate10 As Decimal,
            ByVal rate11 As Decimal,
            ByVal rate12 As Decimal,
            ByVal rate13 As Decimal,
            ByVal rate14 As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' The array holds 33 parameters: four keys, then shiftType, then shift1 to shift14,
            ' then rate1 to rate14. Every name must match a parameter the procedure declares.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionManagerShift_Update", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@employeeID", employeeID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@shiftType", shiftType),
                New SqlParameter("@shift1", shift1),
                New SqlParameter("@shift2", shift2),
                New SqlParameter("@shift3", shift3),
                New SqlParameter("@shift4", shift4),
                New SqlParameter("@shift5", shift5),
                New SqlParameter("@shift6", shift6),
                New SqlParameter("@shift7", shift7),
                New SqlParameter("@shift8", shift8),
                New SqlParameter("@shift9", shift9),
                New SqlParameter("@shift10", shift10),
                New SqlParameter("@shift11", shift11),
                New SqlParameter("@shift12", shift12),
                New SqlParameter("@shift13", shift13),
                New SqlParameter("@shift14", shift14),
                New SqlParameter("@rate1", rate1),
                New SqlParameter("@rate2", rate2),
                New SqlParameter("@rate3", rate3),
                New SqlParameter("@rate4", rate4),
                New SqlParameter("@rate5", rate5),
                New SqlParameter("@rate6", rate6),
                New SqlParameter("@rate7", rate7),
                New SqlParameter("@rate8", rate8),
                New SqlParameter("@rate9", rate9),
                New SqlParameter("@rate10", rate10),
                New SqlParameter("@rate11", rate11),
                New SqlParameter("@rate12", rate12),
                New SqlParameter("@rate13", rate13),
                New SqlParameter("@rate14", rate14)}, Nothing, transaction, timeout)
        End Function
    End Module

End Namespace
