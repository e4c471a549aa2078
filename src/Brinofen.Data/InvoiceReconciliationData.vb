Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Handles the data calls for invoice reconciliation headers, their detail lines and their
    ''' status rows: inserts, updates, match changes, deletes and the lookups that read them back.
    ''' Each method builds SqlParameter objects, names a fixed command and hands both, with the
    ''' caller's optional transaction, to DataUtility. The three insert methods also return a
    ''' generated key through a ByRef argument, read from an InputOutput BigInt parameter after the
    ''' command finishes. The detail, status and select calls take keys of that kind as
    ''' invoiceReconciliationID or invoiceReconciliationStatusID. Passing the same transaction to
    ''' each call lets a caller run a header insert and its detail and status inserts under one
    ''' transaction.
    ''' </summary>
    Public Class InvoiceReconciliationData

        ''' <summary>
        ''' Takes the key as a Long, so unlike the Object-typed insert and update methods it cannot
        ''' send DBNull.Value. The Integer from DataUtility.ExecuteNonQuery is returned unchanged.
        ''' </summary>
        Public Shared Function qryMMSInvoiceReconciliation_Delete(
            ByVal invoiceReconciliationID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInvoiceReconciliation_Delete", {New SqlParameter("@invoiceReconciliationID", invoiceReconciliationID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSInvoiceReconciliation_DeleteCombinedInvoice(
            ByVal parentReconcililationID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInvoiceReconciliation_DeleteCombinedInvoice", {New SqlParameter("@parentReconcililationID", parentReconcililationID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' All nineteen input arguments are Object, so a caller can pass DBNull.Value for columns
        ''' left empty. Passing Nothing instead leaves a parameter unset, which ADO.NET treats as
        ''' not supplied. Unlike the update, no isParent value is sent.
        ''' </summary>
        Public Shared Function qryMMSInvoiceReconciliation_Insert(
            ByVal invoiceDate As Object,
            ByVal orderNumber As Object,
            ByVal consolidatedInvoiceNumber As Object,
            ByVal invoiceNumber As Object,
            ByVal vendorCode As Object,
            ByVal vendorID As Object,
            ByVal entityID As Object,
            ByVal storeNumber As Object,
            ByVal totalAmountNet As Object,
            ByVal totalAmountTax As Object,
            ByVal totalAmountGross As Object,
            ByVal isMatched As Object,
            ByVal invoiceComments As Object,
            ByVal dueDate As Object,
            ByVal isExternal As Object,
            ByVal createDate As Object,
            ByVal accountsLinkID As Object,
            ByVal expectedAmountGross As Object,
            ByVal expectedAmountTax As Object,
            ByRef invoiceReconciliationID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The key parameter is typed BigInt explicitly instead of inferred, so its SQL type
            ' stays fixed even when the incoming value is Nothing or DBNull.Value. The InputOutput
            ' direction sends the caller's value in and lets the command write the new key back
            ' into this same parameter object.
            Dim invoiceReconciliationIDParameter As New SqlParameter("@invoiceReconciliationID", SqlDbType.BigInt) With {.Direction = ParameterDirection.InputOutput, .Value = invoiceReconciliationID}
            ' The output parameter is appended last, but SqlClient binds parameters by name, so
            ' its position in the array does not matter.
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSInvoiceReconciliation_Insert", {
                New SqlParameter("@invoiceDate", invoiceDate),
                New SqlParameter("@orderNumber", orderNumber),
                New SqlParameter("@consolidatedInvoiceNumber", consolidatedInvoiceNumber),
                New SqlParameter("@invoiceNumber", invoiceNumber),
                New SqlParameter("@vendorCode", vendorCode),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@storeNumber", storeNumber),
                New SqlParameter("@totalAmountNet", totalAmountNet),
                New SqlParameter("@totalAmountTax", totalAmountTax),
                New SqlParameter("@totalAmountGross", totalAmountGross),
                New SqlParameter("@isMatched", isMatched),
                New SqlParameter("@invoiceComments", invoiceComments),
                New SqlParameter("@dueDate", dueDate),
                New SqlParameter("@isExternal", isExternal),
                New SqlParameter("@createDate", createDate),
                New SqlParameter("@accountsLinkID", accountsLinkID),
                New SqlParameter("@expectedAmountGross", expectedAmountGross),
                New SqlParameter("@expectedAmountTax", expectedAmountTax),
                invoiceReconciliationIDParameter}, Nothing, transaction)
            ' The key is copied back only after ExecuteNonQuery completes. If the command throws,
            ' this line is skipped and the caller's variable keeps what it passed in. A key
            ' returned as SQL NULL arrives as DBNull.Value, not Nothing, and CLng on it throws, so
            ' callers test IsDBNull first.
            invoiceReconciliationID = invoiceReconciliationIDParameter.Value
            Return result
        End Function

        ''' <summary>
        ''' Reads one header by its Long key. The caller owns the open reader and must dispose it.
        ''' </summary>
        Public Shared Function qryMMSInvoiceReconciliation_Select_Reader(
            ByVal invoiceReconciliationID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSInvoiceReconciliation_Select", {New SqlParameter("@invoiceReconciliationID", invoiceReconciliationID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Looks up by one order number sent as BigInt. The string-based variant below handles
        ''' several order numbers in one call.
        ''' </summary>
        Public Shared Function qryMMSInvoiceReconciliation_SelectByOrderNumber_Reader(
            ByVal orderNumber As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSInvoiceReconciliation_SelectByOrderNumber", {New SqlParameter("@orderNumber", orderNumber)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends every order number in one String parameter, whose list format is whatever the
        ''' command parses. qryMMSInvoiceReconciliation_UpdateParent takes orderNumbers the same
        ''' way, so one list can feed both calls.
        ''' </summary>
        Public Shared Function qryMMSInvoiceReconciliation_SelectByOrderNumbers_Reader(
            ByVal orderNumbers As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSInvoiceReconciliation_SelectByOrderNumbers", {New SqlParameter("@orderNumbers", orderNumbers)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends vendor, entity, invoice number, date, and gross and net totals as Object values
        ''' and returns the command's single value as an Integer. A caller can run it with the
        ''' values it is about to pass to qryMMSInvoiceReconciliation_Insert.
        ''' </summary>
        Public Shared Function qryMMSInvoiceReconciliation_SelectInvoiceByDuplicateCriteriaCount_Scalar(
            ByVal vendorID As Object,
            ByVal entityID As Object,
            ByVal invoiceNumber As Object,
            ByVal invoiceDate As Object,
            ByVal totalAmountGross As Object,
            ByVal totalAmountNet As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' CInt follows Visual Basic rules. A Nothing result becomes 0. A numeric result is
            ' converted, so 2.5 becomes 2 under banker's rounding. DBNull.Value throws
            ' InvalidCastException, so a NULL from the command makes this method fail rather than
            ' return zero.
            Return CInt(DataUtility.ExecuteScalar("qryMMSInvoiceReconciliation_SelectInvoiceByDuplicateCriteriaCount", {
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@invoiceNumber", invoiceNumber),
                New SqlParameter("@invoiceDate", invoiceDate),
                New SqlParameter("@totalAmountGross", totalAmountGross),
                New SqlParameter("@totalAmountNet", totalAmountNet)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Entities go as a single entityList string while vendorID stays one Long, so one call
        ''' covers several entities for one vendor.
        ''' </summary>
        Public Shared Function qryMMSInvoiceReconciliation_SelectNotMatched_Reader(
            ByVal vendorID As Long,
            ByVal entityList As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSInvoiceReconciliation_SelectNotMatched", {
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@entityList", entityList),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' zoneID is an Integer, sent as Int, while the other IDs are Long, sent as BigInt. Keep
        ''' this in mind if the command's parameter types change.
        ''' </summary>
        Public Shared Function qryMMSInvoiceReconciliation_SelectPurchaseOrders_Reader(
            ByVal entityID As Long,
            ByVal zoneID As Integer,
            ByVal vendorID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal userId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSInvoiceReconciliation_SelectPurchaseOrders", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@zoneID", zoneID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@userId", userId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends the match flag as Bit from a Boolean. qryMMSInvoiceReconciliation_UpdateStatus
        ''' sends its isMatched as a Short, SmallInt, so only that method can pass a value other
        ''' than 0 or 1.
        ''' </summary>
        Public Shared Function qryMMSInvoiceReconciliation_SetIsMatched(
            ByVal invoiceReconciliationID As Long,
            ByVal isMatched As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInvoiceReconciliation_SetIsMatched", {
                New SqlParameter("@invoiceReconciliationID", invoiceReconciliationID),
                New SqlParameter("@isMatched", isMatched)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends the insert's nineteen fields plus the key and isParent. As with the insert, each
        ''' argument is Object: DBNull.Value writes NULL and Nothing leaves a parameter unset.
        ''' </summary>
        Public Shared Function qryMMSInvoiceReconciliation_Update(
            ByVal invoiceReconciliationID As Object,
            ByVal invoiceDate As Object,
            ByVal orderNumber As Object,
            ByVal consolidatedInvoiceNumber As Object,
            ByVal invoiceNumber As Object,
            ByVal vendorCode As Object,
            ByVal vendorID As Object,
            ByVal entityID As Object,
            ByVal storeNumber As Object,
            ByVal totalAmountNet As Object,
            ByVal totalAmountTax As Object,
            ByVal totalAmountGross As Object,
            ByVal isMatched As Object,
            ByVal invoiceComments As Object,
            ByVal dueDate As Object,
            ByVal isExternal As Object,
            ByVal createDate As Object,
            ByVal accountsLinkID As Object,
            ByVal expectedAmountGross As Object,
            ByVal expectedAmountTax As Object,
            ByVal isParent As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInvoiceReconciliation_Update", {
                New SqlParameter("@invoiceReconciliationID", invoiceReconciliationID),
                New SqlParameter("@invoiceDate", invoiceDate),
                New SqlParameter("@orderNumber", orderNumber),
                New SqlParameter("@consolidatedInvoiceNumber", consolidatedInvoiceNumber),
                New SqlParameter("@invoiceNumber", invoiceNumber),
                New SqlParameter("@vendorCode", vendorCode),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@storeNumber", storeNumber),
                New SqlParameter("@totalAmountNet", totalAmountNet),
                New SqlParameter("@totalAmountTax", totalAmountTax),
                New SqlParameter("@totalAmountGross", totalAmountGross),
                New SqlParameter("@isMatched", isMatched),
                New SqlParameter("@invoiceComments", invoiceComments),
                New SqlParameter("@dueDate", dueDate),
                New SqlParameter("@isExternal", isExternal),
                New SqlParameter("@createDate", createDate),
                New SqlParameter("@accountsLinkID", accountsLinkID),
                New SqlParameter("@expectedAmountGross", expectedAmountGross),
                New SqlParameter("@expectedAmountTax", expectedAmountTax),
                New SqlParameter("@isParent", isParent)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes a string of order numbers and one parent ID in a single call.
        ''' qryMMSInvoiceReconciliation_DeleteCombinedInvoice is keyed by that same parent ID value.
        ''' </summary>
        Public Shared Function qryMMSInvoiceReconciliation_UpdateParent(
            ByVal orderNumbers As String,
            ByVal parentReconcililationID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInvoiceReconciliation_UpdateParent", {
                New SqlParameter("@orderNumbers", orderNumbers),
                New SqlParameter("@parentReconcililationID", parentReconcililationID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' isMatched is a Short here, so a value such as 2 reaches the command unchanged instead of
        ''' being reduced to Bit.
        ''' </summary>
        Public Shared Function qryMMSInvoiceReconciliation_UpdateStatus(
            ByVal invoiceReconciliationID As Long,
            ByVal isMatched As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInvoiceReconciliation_UpdateStatus", {
                New SqlParameter("@invoiceReconciliationID", invoiceReconciliationID),
                New SqlParameter("@isMatched", isMatched)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes a header key, such as one returned by qryMMSInvoiceReconciliation_Insert, plus
        ''' nine Object fields. The new line's key comes back through the ByRef argument.
        ''' </summary>
        Public Shared Function qryMMSInvoiceReconciliationDetail_Insert(
            ByVal invoiceReconciliationID As Object,
            ByVal quantity As Object,
            ByVal unitPrice As Object,
            ByVal productID As Object,
            ByVal itemID As Object,
            ByVal vendorItemCode As Object,
            ByVal taxTypeCode As Object,
            ByVal taxAmount As Object,
            ByVal taxRate As Object,
            ByVal description As Object,
            ByRef invoiceReconciliationDetailID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Uses the same InputOutput BigInt pattern as the header insert: the caller's starting
            ' value goes in and the command's value replaces it.
            Dim invoiceReconciliationDetailIDParameter As New SqlParameter("@invoiceReconciliationDetailID", SqlDbType.BigInt) With {.Direction = ParameterDirection.InputOutput, .Value = invoiceReconciliationDetailID}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSInvoiceReconciliationDetail_Insert", {
                New SqlParameter("@invoiceReconciliationID", invoiceReconciliationID),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@unitPrice", unitPrice),
                New SqlParameter("@productID", productID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@vendorItemCode", vendorItemCode),
                New SqlParameter("@taxTypeCode", taxTypeCode),
                New SqlParameter("@taxAmount", taxAmount),
                New SqlParameter("@taxRate", taxRate),
                New SqlParameter("@description", description),
                invoiceReconciliationDetailIDParameter}, Nothing, transaction)
            ' The caller's variable is updated only when the command succeeds; a NULL key arrives
            ' as DBNull.Value.
            invoiceReconciliationDetailID = invoiceReconciliationDetailIDParameter.Value
            Return result
        End Function

        ''' <summary>
        ''' Returns the detail lines for one header key as an open reader that the caller must
        ''' dispose.
        ''' </summary>
        Public Shared Function qryMMSInvoiceReconciliationDetail_Select_Reader(
            ByVal invoiceReconciliationID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSInvoiceReconciliationDetail_Select", {New SqlParameter("@invoiceReconciliationID", invoiceReconciliationID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Deletes by the status row's own key, not the header key, so the caller needs the ID that
        ''' qryMMSInvoiceReconciliationStatus_Insert returned or that a lookup read.
        ''' </summary>
        Public Shared Function qryMMSInvoiceReconciliationStatus_Delete(
            ByVal invoiceReconciliationStatusID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInvoiceReconciliationStatus_Delete", {New SqlParameter("@invoiceReconciliationStatusID", invoiceReconciliationStatusID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The two date arguments are Object, so DBNull.Value records no date while Nothing leaves
        ''' the parameter unset.
        ''' </summary>
        Public Shared Function qryMMSInvoiceReconciliationStatus_Insert(
            ByVal iTransaction_num As Object,
            ByVal invoiceReconciliationID As Object,
            ByVal status As Object,
            ByVal matchDate As Object,
            ByVal paymentApprovalDate As Object,
            ByRef invoiceReconciliationStatusID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Typed BigInt with InputOutput direction, matching the other two inserts, so the
            ' status key is read back the same way.
            Dim invoiceReconciliationStatusIDParameter As New SqlParameter("@invoiceReconciliationStatusID", SqlDbType.BigInt) With {.Direction = ParameterDirection.InputOutput, .Value = invoiceReconciliationStatusID}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSInvoiceReconciliationStatus_Insert", {
                New SqlParameter("@iTransaction_num", iTransaction_num),
                New SqlParameter("@invoiceReconciliationID", invoiceReconciliationID),
                New SqlParameter("@status", status),
                New SqlParameter("@matchDate", matchDate),
                New SqlParameter("@paymentApprovalDate", paymentApprovalDate),
                invoiceReconciliationStatusIDParameter}, Nothing, transaction)
            ' Written back only after the command returns without error.
            invoiceReconciliationStatusID = invoiceReconciliationStatusIDParameter.Value
            Return result
        End Function

        ''' <summary>
        ''' Looks status rows up by transaction number as a Long. The returned reader belongs to the
        ''' caller.
        ''' </summary>
        Public Shared Function qryMMSInvoiceReconciliationStatus_SelectByTranactionNo_Reader(
            ByVal iTransaction_num As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSInvoiceReconciliationStatus_SelectByTranactionNo", {New SqlParameter("@iTransaction_num", iTransaction_num)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends all six status fields on every call with no partial path, so a caller changing one
        ''' field still supplies the rest.
        ''' </summary>
        Public Shared Function qryMMSInvoiceReconciliationStatus_Update(
            ByVal invoiceReconciliationStatusID As Object,
            ByVal iTransaction_num As Object,
            ByVal invoiceReconciliationID As Object,
            ByVal status As Object,
            ByVal matchDate As Object,
            ByVal paymentApprovalDate As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInvoiceReconciliationStatus_Update", {
                New SqlParameter("@invoiceReconciliationStatusID", invoiceReconciliationStatusID),
                New SqlParameter("@iTransaction_num", iTransaction_num),
                New SqlParameter("@invoiceReconciliationID", invoiceReconciliationID),
                New SqlParameter("@status", status),
                New SqlParameter("@matchDate", matchDate),
                New SqlParameter("@paymentApprovalDate", paymentApprovalDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes one Long order number like qryMMSInvoiceReconciliation_SelectByOrderNumber_Reader
        ''' but runs a different command, so the columns returned may differ.
        ''' </summary>
        Public Shared Function qryRENVATECInvoiceReconciliation_SelectPurchaseOrderByOrderNum_Reader(
            ByVal orderNumber As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECInvoiceReconciliation_SelectPurchaseOrderByOrderNum", {New SqlParameter("@orderNumber", orderNumber)}, Nothing, transaction)
        End Function
    End Class

End Namespace
