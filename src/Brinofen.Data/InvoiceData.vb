Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Provides two invoice calls: an update from loosely typed values and a filtered list reader.
    ''' Each builds SqlParameter objects from its arguments and passes them, the command name and
    ''' the optional transaction to DataUtility, then returns that result unchanged.
    ''' </summary>
    Public Class InvoiceData

        ''' <summary>
        ''' Each argument is Object, so SqlParameter infers the SQL type from the runtime value.
        ''' DBNull.Value sends SQL NULL, while Nothing leaves the value unset, which ADO.NET treats
        ''' as not supplied.
        ''' </summary>
        Public Shared Function qryMMSInvoice_Update(
            ByVal invoiceReconciliationID As Object,
            ByVal invoiceDate As Object,
            ByVal invoiceNumber As Object,
            ByVal entityID As Object,
            ByVal totalAmountNet As Object,
            ByVal totalAmountTax As Object,
            ByVal totalAmountGross As Object,
            ByVal invoiceComments As Object,
            ByVal dueDate As Object,
            ByVal accountsLinkID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInvoice_Update", {
                New SqlParameter("@invoiceReconciliationID", invoiceReconciliationID),
                New SqlParameter("@invoiceDate", invoiceDate),
                New SqlParameter("@invoiceNumber", invoiceNumber),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@totalAmountNet", totalAmountNet),
                New SqlParameter("@totalAmountTax", totalAmountTax),
                New SqlParameter("@totalAmountGross", totalAmountGross),
                New SqlParameter("@invoiceComments", invoiceComments),
                New SqlParameter("@dueDate", dueDate),
                New SqlParameter("@accountsLinkID", accountsLinkID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' dateToUse goes as SmallInt and the four flags go as Bit. No rule links the flags here,
        ''' so for example both include flags set to False are sent as given. The caller must
        ''' dispose the returned reader.
        ''' </summary>
        Public Shared Function qryMMSInvoices_List_Reader(
            ByVal entityID As Long,
            ByVal includeInternal As Boolean,
            ByVal includeExternal As Boolean,
            ByVal dateToUse As Short,
            ByVal fromDate As DateTime,
            ByVal toDate As DateTime,
            ByVal includeMatched As Boolean,
            ByVal includeUnmatched As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSInvoices_List", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@includeInternal", includeInternal),
                New SqlParameter("@includeExternal", includeExternal),
                New SqlParameter("@dateToUse", dateToUse),
                New SqlParameter("@fromDate", fromDate),
                New SqlParameter("@toDate", toDate),
                New SqlParameter("@includeMatched", includeMatched),
                New SqlParameter("@includeUnmatched", includeUnmatched)}, Nothing, transaction)
        End Function
    End Class

End Namespace
