Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Groups thin wrappers over stock-adjustment stored procedures. Every function packs its
    ''' arguments into SqlParameter objects named after the arguments and makes a single DataUtility
    ''' call with the procedure name. That name is the function's own name with any trailing _Reader
    ''' dropped. Renaming a function therefore leaves the procedure untouched, and the string must
    ''' keep its exact spelling, including Sotck.
    ''' </summary>
    Public Module TransactionStockAdjustData

        ''' <summary>
        ''' Lists adjustment figures for one entity over a start-to-end date range and returns them
        ''' as a DataSet. The results are therefore fully materialised and need no closing, unlike
        ''' the reader functions below.
        ''' </summary>
        Public Function qryRENVATECTransactionSotckAdjust_ListTotalAdjustPercentByStore(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' This is the one call shape here that hands on a caller connection and a timeout.
            ' tableName defaults to table0 and goes to ExecuteDataSet together with connection,
            ' transaction and timeout, in that order.
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionSotckAdjust_ListTotalAdjustPercentByStore", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Looks up one adjustment by its key and returns an open IDataReader. The caller owns the
        ''' reader and must close or dispose it.
        ''' </summary>
        Public Function qryRENVATECTransactionStockAdjust_GetByID_Reader(
            ByVal transactionStockAdjustId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Nothing fills the slot where the count data's Detail_Insert passes its connection,
            ' so only the optional transaction is handed on.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionStockAdjust_GetByID", {New SqlParameter("@transactionStockAdjustId", transactionStockAdjustId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reads adjustments for an entity within a date-time window, filtered by a type string and
        ''' a business-day switch.
        ''' </summary>
        Public Function qryRENVATECTransactionStockAdjust_GetByType_Reader(
            ByVal entityID As Long,
            ByVal startDateTime As DateTime,
            ByVal endDateTime As DateTime,
            ByVal type As String,
            ByVal useBusinessDayLogic As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The type arrives as a String, so SqlParameter infers NVarChar. useBusinessDayLogic
            ' is inferred as a bit. All five values are forwarded unchanged.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionStockAdjust_GetByType", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDateTime", startDateTime),
                New SqlParameter("@endDateTime", endDateTime),
                New SqlParameter("@type", type),
                New SqlParameter("@useBusinessDayLogic", useBusinessDayLogic)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reads waste lines for an entity between two business days, as a reader the caller must
        ''' close.
        ''' </summary>
        Public Function qryRENVATECTransactionStockAdjust_GetItemWasteByEntityBusinessDayRange_Reader(
            ByVal entityId As Long,
            ByVal startBusinessDay As Date,
            ByVal endBusinessDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionStockAdjust_GetItemWasteByEntityBusinessDayRange", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startBusinessDay", startBusinessDay),
                New SqlParameter("@endBusinessDay", endBusinessDay)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECTransactionStockAdjust_Insert(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal periodNo As Integer,
            ByVal clerkID As Long,
            ByVal clerkName As String,
            ByVal adjustType As String,
            ByVal applyDate As Date,
            ByVal stockAdjust_amt As Decimal,
            ByVal stockAdjust_qty As Double,
            ByVal stockOnHand1 As Double,
            ByVal stockOnHand2 As Double,
            ByVal stockOnHand3 As Double,
            ByVal stockOnHand4 As Double,
            ByVal stockUnit1 As String,
            ByVal stockUnit2 As String,
            ByVal stockUnit3 As String,
            ByVal stockUnit4 As String,
            ByVal reason As String,
            ByVal salesItemID As Long,
            ByVal businessDay As Date,
            ByVal transactionWasteID As Long,
            ByVal comment As String,
            ByRef iRet As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The incoming iRet matters only because SqlParameter infers BigInt from a Long. Since
            ' the direction is Output, the value actually used is the one the procedure writes.
            Dim iRetParameter As New SqlParameter("@iRet", iRet) With {.Direction = ParameterDirection.Output}
            ' stockAdjust_amt is a Decimal, while the quantity and on-hand figures are Doubles, so
            ' SqlParameter infers Decimal and Float respectively. Changing a .NET type here
            ' changes the SQL type sent.
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECTransactionStockAdjust_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@adjustType", adjustType),
                New SqlParameter("@applyDate", applyDate),
                New SqlParameter("@stockAdjust_amt", stockAdjust_amt),
                New SqlParameter("@stockAdjust_qty", stockAdjust_qty),
                New SqlParameter("@stockOnHand1", stockOnHand1),
                New SqlParameter("@stockOnHand2", stockOnHand2),
                New SqlParameter("@stockOnHand3", stockOnHand3),
                New SqlParameter("@stockOnHand4", stockOnHand4),
                New SqlParameter("@stockUnit1", stockUnit1),
                New SqlParameter("@stockUnit2", stockUnit2),
                New SqlParameter("@stockUnit3", stockUnit3),
                New SqlParameter("@stockUnit4", stockUnit4),
                New SqlParameter("@reason", reason),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@transactionWasteID", transactionWasteID),
                New SqlParameter("@comment", comment),
                iRetParameter}, Nothing, transaction)
            ' Output values are only filled once ExecuteNonQuery has returned, so this read must
            ' follow the call. A NULL arrives as DBNull and is mapped to Nothing, which becomes 0
            ' in the Long. A returned 42 comes back as 42.
            iRet = If(IsDBNull(iRetParameter.Value), Nothing, iRetParameter.Value)
            ' The procedure's output reaches callers only through iRet, never through this return
            ' value.
            Return result
        End Function

        ''' <summary>
        ''' Simpler import path: it takes one quantity with one unit and a user name, and has no
        ''' on-hand snapshots and no output parameter.
        ''' </summary>
        Public Function qryRENVATECTransactionStockAdjust_InsertFromImport(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal adjustmentDate As Date,
            ByVal adjustmentType As String,
            ByVal reason As String,
            ByVal quantity As Double,
            ByVal unit As String,
            ByVal userName As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Passes the timeout on, and Nothing in the connection slot.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionStockAdjust_InsertFromImport", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@adjustmentDate", adjustmentDate),
                New SqlParameter("@adjustmentType", adjustmentType),
                New SqlParameter("@reason", reason),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@unit", unit),
                New SqlParameter("@userName", userName)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Reads weekly waste totals for an entity, identified by fiscal year string and week
        ''' number, as a reader the caller must close.
        ''' </summary>
        Public Function qryRENVATECTransactionStockAdjust_WeeklyTotalWasteAmtByAccInventoryGroup_CFG_Reader(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal weekNo As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionStockAdjust_WeeklyTotalWasteAmtByAccInventoryGroup_CFG", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@weekNo", weekNo)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same arguments and forwarding as the percent listing above. Only the procedure name
        ''' differs.
        ''' </summary>
        Public Function qryRENVATECTransactionStockAdjustment_ListTotalAdjustByStore(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Keep this parameter list in step with the percent listing if the two procedures
            ' change together.
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionStockAdjustment_ListTotalAdjustByStore", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function
    End Module

End Namespace
