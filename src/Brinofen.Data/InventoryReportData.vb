Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Runs a set of inventory report commands through DataUtility, each method a single call that
    ''' builds SqlParameter objects from its arguments and passes them with a fixed command name.
    ''' Methods ending in _Reader return an open IDataReader, the _Scalar method returns one raw
    ''' value, and the rest return a DataSet and pass tableName (default "table0") along. No state
    ''' is kept between calls. Every method forwards its optional transaction, and the DataSet
    ''' methods also forward an optional connection, so the caller decides whether several calls
    ''' share one.
    ''' </summary>
    Public Class InventoryReportData

        ''' <summary>
        ''' Unlike the other report methods here, dates arrive as String and entityID as Integer.
        ''' SqlParameter infers NVarChar for the strings, so the database must convert them, and a
        ''' date string it cannot parse fails only when the command runs.
        ''' </summary>
        Public Shared Function qryMMSReportData_Inventory_B(
            ByVal entityID As Integer,
            ByVal startDate As String,
            ByVal endDate As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSReportData_Inventory_B", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' The reader is returned open and nothing here closes it, so the caller owns it and must
        ''' dispose it. No check is made that startDate precedes endDate.
        ''' </summary>
        Public Shared Function qryMMSReportData_Inventory_InvoiceReceipt_Reader(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSReportData_Inventory_InvoiceReceipt", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same three parameters as the receipt reader and differs only in the command it
        ''' runs. The Date values are typed as DateTime rather than text.
        ''' </summary>
        Public Shared Function qryMMSReportData_Inventory_InvoiceTransferIn_Reader(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSReportData_Inventory_InvoiceTransferIn", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Has the same parameter shape and the same reader ownership as the two readers above;
        ''' only the command name changes.
        ''' </summary>
        Public Shared Function qryMMSReportData_Inventory_InvoiceTransferOut_Reader(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSReportData_Inventory_InvoiceTransferOut", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' DateTime and Date are the same type in Visual Basic, so these dates are sent exactly as
        ''' the Date-based methods send theirs.
        ''' </summary>
        Public Shared Function qryMMSReportData_InventoryAggregatedItemClass(
            ByVal entityID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSReportData_InventoryAggregatedItemClass", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSReportData_InventoryExport_Arts_Reader(
            ByVal entityID As Long,
            ByVal businessDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSReportData_InventoryExport_Arts", {New SqlParameter("@entityID", entityID), New SqlParameter("@businessDay", businessDay)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' This is the only method in the class that forwards a timeout to DataUtility, letting a
        ''' caller change the wait for this command. The default of 0 is passed through as given.
        ''' </summary>
        Public Shared Function qryRENVATECReportData_StoreRemovedItems(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECReportData_StoreRemovedItems", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' The result comes back as an untyped Object, so the caller converts it and handles
        ''' Nothing or DBNull.Value itself. The group and subgroup selections travel as one string
        ''' each, built by the caller in the form the command expects.
        ''' </summary>
        Public Shared Function qryMMSUsageCost_GetTotalTheoreticalCost_Scalar(
            ByVal entityId As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal itemGroupIds As String,
            ByVal itemSubGroupIds As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("qryMMSUsageCost_GetTotalTheoreticalCost", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@itemGroupIds", itemGroupIds),
                New SqlParameter("@itemSubGroupIds", itemSubGroupIds)}, Nothing, transaction)
        End Function
    End Class

End Namespace
