Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Stateless shared wrappers for supply order headers, their detail lines and the receive log.
    ''' Each method names one stored procedure, builds its parameters inline and forwards the
    ''' optional transaction, and the timeout where the method has one, to DataUtility. Reader
    ''' methods hand back an undisposed IDataReader. DataSet methods let the caller name the result
    ''' table except where noted.
    ''' </summary>
    Public Class TransactionSupplyOrderData

        ''' <summary>
        ''' Sends the detail id and the quantity to add as two parameters. Because orderQtyToAdd is
        ''' a Double it travels as float, so a value like 0.1 is not exact. The timeout is forwarded
        ''' to ExecuteNonQuery and is 0 when omitted.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderDetail_AddToOrderQty(
            ByVal transactionSupplyOrderDetailID As Long,
            ByVal orderQtyToAdd As Double,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrderDetail_AddToOrderQty", {
                New SqlParameter("@transactionSupplyOrderDetailID", transactionSupplyOrderDetailID),
                New SqlParameter("@orderQtyToAdd", orderQtyToAdd)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Wraps ExecuteScalar in CInt, so VB conversion decides the Integer. A numeric scalar of 1
        ''' gives 1, a Nothing scalar gives 0, and a DBNull scalar makes CInt throw
        ''' InvalidCastException. Fractional values round half to even, so 2.5 becomes 2. The lookup
        ''' sends the id and item id as bigint and the vendor code as nvarchar.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderDetail_CheckItemExists_Scalar(
            ByVal id As Long,
            ByVal vendorCode As String,
            ByVal itemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSTransactionSupplyOrderDetail_CheckItemExists", {
                New SqlParameter("@id", id),
                New SqlParameter("@vendorCode", vendorCode),
                New SqlParameter("@itemID", itemID)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Identifies one detail line by id and sends qty as a Double, which becomes a float
        ''' parameter. The integer returned is whatever ExecuteNonQuery reports.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderDetail_ClearBackOrder(
            ByVal id As Long,
            ByVal qty As Double,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrderDetail_ClearBackOrder", {New SqlParameter("@id", id), New SqlParameter("@qty", qty)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Deletes by detail id alone. The caller can set the timeout per call; 0 is forwarded when
        ''' none is given.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderDetail_Delete(
            ByVal id As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrderDetail_Delete", {New SqlParameter("@id", id)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Reader for one detail line by id. It is returned without being closed, so the caller
        ''' must dispose it.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderDetail_GetByID_Reader(
            ByVal id As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionSupplyOrderDetail_GetByID", {New SqlParameter("@id", id)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reader for all detail lines of one order, keyed by the order id as bigint. The caller
        ''' must dispose the returned reader.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderDetail_GetByOrderID_Reader(
            ByVal orderID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionSupplyOrderDetail_GetByOrderID", {New SqlParameter("@orderID", orderID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Like CheckItemExists, but converted with CLng. A Nothing scalar yields 0, a DBNull
        ''' scalar throws, and fractional values round half to even, so 7.5 becomes 8. The lookup
        ''' combines the supply order id, item id and item code.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderDetail_GetBySupplyOrderIDAndItem_Scalar(
            ByVal transactionSupplyOrderID As Long,
            ByVal itemID As Long,
            ByVal itemCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            Return CLng(DataUtility.ExecuteScalar("qryMMSTransactionSupplyOrderDetail_GetBySupplyOrderIDAndItem", {
                New SqlParameter("@transactionSupplyOrderID", transactionSupplyOrderID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@itemCode", itemCode)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Writes a full detail line in one call with 43 input parameters. Unlike InsertNew,
        ''' transactionSupplyOrderDetailID here is an ordinary input, so no key is read back.
        ''' Amounts and quantities are mostly Decimal, iVRate is a Double sent as float,
        ''' iTaxableFlag goes as bit, and the two dates as datetime.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderDetail_InsertGeneric(
            ByVal iTransaction_typ As Integer,
            ByVal iTransaction_num As Integer,
            ByVal iDetail_num As Integer,
            ByVal iStatus_typ As Integer,
            ByVal sItem_cd As String,
            ByVal sLocation_cd As String,
            ByVal iApply_dt As DateTime,
            ByVal iEntry_dt As DateTime,
            ByVal sDescription As String,
            ByVal fOrdered_qty As Decimal,
            ByVal fShipped_qty As Decimal,
            ByVal fBackorder_qty As Decimal,
            ByVal fReturned_qty As Decimal,
            ByVal sSellUnit_cd As String,
            ByVal mSellUnitPrice_amt As Decimal,
            ByVal mSellUnitExtended_amt As Decimal,
            ByVal sUnit_cd As String,
            ByVal mUnitPrice_amt As Decimal,
            ByVal mExtended_amt As Decimal,
            ByVal sTax_cd As String,
            ByVal sJob_cd As String,
            ByVal sRevenueAcct_cd As String,
            ByVal mCost_amt As Decimal,
            ByVal mTax_amt As Decimal,
            ByVal fTax_pc As Decimal,
            ByVal mDiscount_amt As Decimal,
            ByVal fDiscount_pc As Decimal,
            ByVal sIVUnit_cd As String,
            ByVal fInIVUnit_qty As Decimal,
            ByVal iItem_typ As Integer,
            ByVal fConversionRate As Decimal,
            ByVal iLine_id As Long,
            ByVal iKit_id As Long,
            ByVal iSourceDetail_num As Integer,
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal supplyOrderDate As DateTime,
            ByVal iTaxableFlag As Boolean,
            ByVal sortOrder As Integer,
            ByVal authorisedOrderQty As Decimal,
            ByVal vendorShippedQty As Decimal,
            ByVal iVRate As Double,
            ByVal transactionSupplyOrderDetailID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Each SqlParameter name matches its argument name, so adding a column means adding
            ' both an argument above and a matching entry in this array. The timeout is forwarded
            ' to ExecuteNonQuery.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrderDetail_InsertGeneric", {
                New SqlParameter("@iTransaction_typ", iTransaction_typ),
                New SqlParameter("@iTransaction_num", iTransaction_num),
                New SqlParameter("@iDetail_num", iDetail_num),
                New SqlParameter("@iStatus_typ", iStatus_typ),
                New SqlParameter("@sItem_cd", sItem_cd),
                New SqlParameter("@sLocation_cd", sLocation_cd),
                New SqlParameter("@iApply_dt", iApply_dt),
                New SqlParameter("@iEntry_dt", iEntry_dt),
                New SqlParameter("@sDescription", sDescription),
                New SqlParameter("@fOrdered_qty", fOrdered_qty),
                New SqlParameter("@fShipped_qty", fShipped_qty),
                New SqlParameter("@fBackorder_qty", fBackorder_qty),
                New SqlParameter("@fReturned_qty", fReturned_qty),
                New SqlParameter("@sSellUnit_cd", sSellUnit_cd),
                New SqlParameter("@mSellUnitPrice_amt", mSellUnitPrice_amt),
                New SqlParameter("@mSellUnitExtended_amt", mSellUnitExtended_amt),
                New SqlParameter("@sUnit_cd", sUnit_cd),
                New SqlParameter("@mUnitPrice_amt", mUnitPrice_amt),
                New SqlParameter("@mExtended_amt", mExtended_amt),
                New SqlParameter("@sTax_cd", sTax_cd),
                New SqlParameter("@sJob_cd", sJob_cd),
                New SqlParameter("@sRevenueAcct_cd", sRevenueAcct_cd),
                New SqlParameter("@mCost_amt", mCost_amt),
                New SqlParameter("@mTax_amt", mTax_amt),
                New SqlParameter("@fTax_pc", fTax_pc),
                New SqlParameter("@mDiscount_amt", mDiscount_amt),
                New SqlParameter("@fDiscount_pc", fDiscount_pc),
                New SqlParameter("@sIVUnit_cd", sIVUnit_cd),
                New SqlParameter("@fInIVUnit_qty", fInIVUnit_qty),
                New SqlParameter("@iItem_typ", iItem_typ),
                New SqlParameter("@fConversionRate", fConversionRate),
                New SqlParameter("@iLine_id", iLine_id),
                New SqlParameter("@iKit_id", iKit_id),
                New SqlParameter("@iSourceDetail_num", iSourceDetail_num),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@supplyOrderDate", supplyOrderDate),
                New SqlParameter("@iTaxableFlag", iTaxableFlag),
                New SqlParameter("@sortOrder", sortOrder),
                New SqlParameter("@authorisedOrderQty", authorisedOrderQty),
                New SqlParameter("@vendorShippedQty", vendorShippedQty),
                New SqlParameter("@iVRate", iVRate),
                New SqlParameter("@transactionSupplyOrderDetailID", transactionSupplyOrderDetailID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Inserts a new detail line and returns its key through the ByRef
        ''' transactionSupplyOrderDetailID, while the Integer result is the ExecuteNonQuery value.
        ''' Compared with InsertOnceOffNew, it also sends the taxable flag, the vendor entity item
        ''' id, and the recost and added-on-receive flags.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderDetail_InsertNew(
            ByVal iTransaction_num As Integer,
            ByVal itemID As Long,
            ByVal fOrdered_qty As Decimal,
            ByVal sTax_cd As String,
            ByVal fTax_pc As Decimal,
            ByVal fInIVUnit_qty As Decimal,
            ByVal fConversionRate As Decimal,
            ByVal entityID As Long,
            ByVal mSellUnitPrice_amt As Decimal,
            ByVal vendorID As Long,
            ByVal sSellUnit_cd As String,
            ByVal sIVUnit_cd As String,
            ByVal iTaxableFlag As Boolean,
            ByVal vendorEntityItemID As Long,
            ByVal recostRequired As Boolean,
            ByVal addedOnReceive As Boolean,
            ByVal iVRate As Double,
            ByRef transactionSupplyOrderDetailID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Kept in a variable so its Value can be read after execution. The Output direction
            ' makes SqlClient write the procedure's value into this object.
            Dim transactionSupplyOrderDetailIDParameter As New SqlParameter("@transactionSupplyOrderDetailID", transactionSupplyOrderDetailID) With {.Direction = ParameterDirection.Output}
            ' The output parameter is appended last in the array, after the seventeen input
            ' parameters.
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrderDetail_InsertNew", {
                New SqlParameter("@iTransaction_num", iTransaction_num),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@fOrdered_qty", fOrdered_qty),
                New SqlParameter("@sTax_cd", sTax_cd),
                New SqlParameter("@fTax_pc", fTax_pc),
                New SqlParameter("@fInIVUnit_qty", fInIVUnit_qty),
                New SqlParameter("@fConversionRate", fConversionRate),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@mSellUnitPrice_amt", mSellUnitPrice_amt),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@sSellUnit_cd", sSellUnit_cd),
                New SqlParameter("@sIVUnit_cd", sIVUnit_cd),
                New SqlParameter("@iTaxableFlag", iTaxableFlag),
                New SqlParameter("@vendorEntityItemID", vendorEntityItemID),
                New SqlParameter("@recostRequired", recostRequired),
                New SqlParameter("@addedOnReceive", addedOnReceive),
                New SqlParameter("@iVRate", iVRate),
                transactionSupplyOrderDetailIDParameter}, Nothing, transaction, timeout)
            ' A NULL output becomes Nothing, which converts to 0 for a Long. For example, an
            ' output of 1034 sets the caller's variable to 1034. If ExecuteNonQuery throws, this
            ' assignment is skipped and the caller's variable is left as it was.
            transactionSupplyOrderDetailID = If(IsDBNull(transactionSupplyOrderDetailIDParameter.Value), Nothing, transactionSupplyOrderDetailIDParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Sends the same first twelve inputs as InsertNew plus iVRate. It has no taxable flag,
        ''' vendor entity item id, recost or added-on-receive flags and no output key, so the caller
        ''' gets back only the ExecuteNonQuery integer and must find the new line some other way if
        ''' it needs the id.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderDetail_InsertOnceOffNew(
            ByVal iTransaction_num As Integer,
            ByVal itemID As Long,
            ByVal fOrdered_qty As Decimal,
            ByVal sTax_cd As String,
            ByVal fTax_pc As Decimal,
            ByVal fInIVUnit_qty As Decimal,
            ByVal fConversionRate As Decimal,
            ByVal entityID As Long,
            ByVal mSellUnitPrice_amt As Decimal,
            ByVal vendorID As Long,
            ByVal sSellUnit_cd As String,
            ByVal sIVUnit_cd As String,
            ByVal iVRate As Double,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrderDetail_InsertOnceOffNew", {
                New SqlParameter("@iTransaction_num", iTransaction_num),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@fOrdered_qty", fOrdered_qty),
                New SqlParameter("@sTax_cd", sTax_cd),
                New SqlParameter("@fTax_pc", fTax_pc),
                New SqlParameter("@fInIVUnit_qty", fInIVUnit_qty),
                New SqlParameter("@fConversionRate", fConversionRate),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@mSellUnitPrice_amt", mSellUnitPrice_amt),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@sSellUnit_cd", sSellUnit_cd),
                New SqlParameter("@sIVUnit_cd", sIVUnit_cd),
                New SqlParameter("@iVRate", iVRate)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' DataSet of the lines for one transaction number. The sortByDescriptionAlpha flag goes as
        ''' a bit parameter, the result table is named by tableName, and the timeout is forwarded to
        ''' ExecuteDataSet.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderDetail_ListByTX_Num(
            ByVal tX_Num As Long,
            ByVal sortByDescriptionAlpha As Boolean,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSTransactionSupplyOrderDetail_ListByTX_Num", {
                New SqlParameter("@tX_Num", tX_Num),
                New SqlParameter("@sortByDescriptionAlpha", sortByDescriptionAlpha)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Reader form of ListByTX_Num over the same procedure. It takes no timeout argument and
        ''' passes none, and the caller must dispose the reader it gets back.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderDetail_ListByTX_Num_Reader(
            ByVal tX_num As Long,
            ByVal sortByDescriptionAlpha As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionSupplyOrderDetail_ListByTX_Num", {New SqlParameter("@tX_num", tX_num), New SqlParameter("@sortByDescriptionAlpha", sortByDescriptionAlpha)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Receive listing for one transaction number. The enablePurchasePrice flag is sent as a
        ''' bit alongside it, and the connection, transaction and timeout are all forwarded.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderDetail_ListForReceive(
            ByVal tX_Num As Long,
            ByVal enablePurchasePrice As Boolean,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSTransactionSupplyOrderDetail_ListForReceive", {New SqlParameter("@tX_Num", tX_Num), New SqlParameter("@enablePurchasePrice", enablePurchasePrice)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes the same arguments as ListForReceive but calls the fulfillment-order procedure.
        ''' Keep the two signatures in step if either procedure changes.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderDetail_ListForReceiveFulfillmentOrder(
            ByVal tX_Num As Long,
            ByVal enablePurchasePrice As Boolean,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSTransactionSupplyOrderDetail_ListForReceiveFulfillmentOrder", {New SqlParameter("@tX_Num", tX_Num), New SqlParameter("@enablePurchasePrice", enablePurchasePrice)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Reader for the simple receive procedure, keyed only by transaction number. The caller
        ''' must dispose it.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderDetail_ListForSimpleReceive_Reader(
            ByVal tX_Num As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionSupplyOrderDetail_ListForSimpleReceive", {New SqlParameter("@tX_Num", tX_Num)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends ten values for one line. The quantities are Double and go as float, and the price
        ''' is Decimal. The taxable value is an Integer rather than a Boolean, so it goes as an int
        ''' parameter: passing 1 sends int 1, not bit 1.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderDetail_Update(
            ByVal id As Long,
            ByVal description As String,
            ByVal quantity As Double,
            ByVal price As Decimal,
            ByVal taxable As Integer,
            ByVal iVQty As Double,
            ByVal iVRate As Double,
            ByVal vendorShippedQty As Double,
            ByVal orderedQuantity As Double,
            ByVal backOrderedQty As Double,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrderDetail_Update", {
                New SqlParameter("@id", id),
                New SqlParameter("@description", description),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@price", price),
                New SqlParameter("@taxable", taxable),
                New SqlParameter("@iVQty", iVQty),
                New SqlParameter("@iVRate", iVRate),
                New SqlParameter("@vendorShippedQty", vendorShippedQty),
                New SqlParameter("@orderedQuantity", orderedQuantity),
                New SqlParameter("@backOrderedQty", backOrderedQty)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Only the id is sent, so the authorised quantity written is worked out inside the
        ''' procedure from data already stored.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderDetail_UpdateAuthorisedOrderQty(
            ByVal id As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrderDetail_UpdateAuthorisedOrderQty", {New SqlParameter("@id", id)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Correction of a received line: receivedQty is a Double sent as float, and receivedPrice
        ''' is a Decimal sent with the precision and scale of its value.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderDetail_UpdateErrorCorrect(
            ByVal id As Long,
            ByVal receivedQty As Double,
            ByVal receivedPrice As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrderDetail_UpdateErrorCorrect", {
                New SqlParameter("@id", id),
                New SqlParameter("@receivedQty", receivedQty),
                New SqlParameter("@receivedPrice", receivedPrice)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Sends the line id and a Double tax rate, so the rate travels as float. A rate such as
        ''' 0.15 is therefore not exact.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderDetail_UpdateItemTax(
            ByVal id As Long,
            ByVal itemTaxRate As Double,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrderDetail_UpdateItemTax", {New SqlParameter("@id", id), New SqlParameter("@itemTaxRate", itemTaxRate)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Purchase return for one line. The price is Decimal and returnedQty is a Double, so they
        ''' go as decimal and float respectively.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderDetail_UpdatePurchaseReturn(
            ByVal id As Long,
            ByVal price As Decimal,
            ByVal returnedQty As Double,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrderDetail_UpdatePurchaseReturn", {
                New SqlParameter("@id", id),
                New SqlParameter("@price", price),
                New SqlParameter("@returnedQty", returnedQty)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Sends seven receive values. The price is Decimal, the three quantities are Double
        ''' (float), and lotNumber and receiveUnit are strings. A string of Nothing gives a null
        ''' Value, which SqlClient treats as not supplied.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderDetail_UpdateReceive(
            ByVal id As Long,
            ByVal price As Decimal,
            ByVal overOrder As Double,
            ByVal returnedQty As Double,
            ByVal receivedQty As Double,
            ByVal lotNumber As String,
            ByVal receiveUnit As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrderDetail_UpdateReceive", {
                New SqlParameter("@id", id),
                New SqlParameter("@price", price),
                New SqlParameter("@overOrder", overOrder),
                New SqlParameter("@returnedQty", returnedQty),
                New SqlParameter("@receivedQty", receivedQty),
                New SqlParameter("@lotNumber", lotNumber),
                New SqlParameter("@receiveUnit", receiveUnit)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Here shortValue is an Object, so SqlClient infers its type from the runtime value. A
        ''' Decimal 2.5 goes as decimal, DBNull.Value goes as SQL NULL, and Nothing leaves the
        ''' parameter unsupplied. The lowQuality flag goes as bit, and the other quantities are
        ''' Decimal.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrderDetail_UpdateSimpleOrderReceive(
            ByVal transactionSupplyOrderDetailID As Long,
            ByVal overReceive As Decimal,
            ByVal shortValue As Object,
            ByVal damaged As Decimal,
            ByVal lowQuality As Boolean,
            ByVal overShelf As Decimal,
            ByVal comments As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrderDetail_UpdateSimpleOrderReceive", {
                New SqlParameter("@transactionSupplyOrderDetailID", transactionSupplyOrderDetailID),
                New SqlParameter("@overReceive", overReceive),
                New SqlParameter("@shortValue", shortValue),
                New SqlParameter("@damaged", damaged),
                New SqlParameter("@lowQuality", lowQuality),
                New SqlParameter("@overShelf", overShelf),
                New SqlParameter("@comments", comments)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Calls a receive-log procedure by detail id and entity id. Unlike the other DataSet
        ''' methods, the table name is fixed to "table0" and the connection is always Nothing, so
        ''' the caller can choose neither.
        ''' </summary>
        Public Shared Function qryMMSTransactionReceiveLog_ListReceivedForReturn(
            ByVal transactionSupplyOrderDetailId As Long,
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSTransactionReceiveLog_ListReceivedForReturn", {
                New SqlParameter("@transactionSupplyOrderDetailId", transactionSupplyOrderDetailId),
                New SqlParameter("@entityId", entityId)}, "table0", Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reader of receive-log entries for one detail line, keyed by its id as bigint. The caller
        ''' must dispose it.
        ''' </summary>
        Public Shared Function qryMMSTransactionReceiveLog_ListReturnForReverse_Reader(
            ByVal transactionSupplyOrderDetailId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionReceiveLog_ListReturnForReverse", {New SqlParameter("@transactionSupplyOrderDetailId", transactionSupplyOrderDetailId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Cancels by order id and also sends fullName as nvarchar. A fullName of Nothing would
        ''' leave that parameter unsupplied.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrder_Cancel(
            ByVal transactionSupplyOrderId As Long,
            ByVal fullName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrder_Cancel", {New SqlParameter("@transactionSupplyOrderId", transactionSupplyOrderId), New SqlParameter("@fullName", fullName)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns the procedure's reader for an entity and date range instead of a Boolean, so the
        ''' caller reads the rows to decide the outcome and then disposes the reader.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrder_CheckNonInvoicedOrdersExists_Reader(
            ByVal entityId As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionSupplyOrder_CheckNonInvoicedOrdersExists", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same three parameters as CheckNonInvoicedOrdersExists against a different
        ''' procedure, with the same reader ownership: the caller must dispose it.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrder_CheckNonReceivedItemsExists_Reader(
            ByVal entityId As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionSupplyOrder_CheckNonReceivedItemsExists", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns ExecuteScalar's Object as is, so Nothing, DBNull and the actual value type must
        ''' all be handled by the caller.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrder_CheckOrderReceiveDateExtended_Scalar(
            ByVal transactionSupplyOrderId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("qryMMSTransactionSupplyOrder_CheckOrderReceiveDateExtended", {New SqlParameter("@transactionSupplyOrderId", transactionSupplyOrderId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends the order id, userName and applyDate. The date is a Date, which goes as datetime.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrder_FulfillmentApprove(
            ByVal transactionSupplyOrderId As Long,
            ByVal userName As String,
            ByVal applyDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrder_FulfillmentApprove", {
                New SqlParameter("@transactionSupplyOrderId", transactionSupplyOrderId),
                New SqlParameter("@userName", userName),
                New SqlParameter("@applyDate", applyDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Like FulfillmentApprove, with the fulfillment order id added as a fourth, bigint,
        ''' parameter.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrder_FulfillmentDispatch(
            ByVal transactionSupplyOrderId As Long,
            ByVal transactionFulfillmentOrderId As Long,
            ByVal userName As String,
            ByVal applyDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrder_FulfillmentDispatch", {
                New SqlParameter("@transactionSupplyOrderId", transactionSupplyOrderId),
                New SqlParameter("@transactionFulfillmentOrderId", transactionFulfillmentOrderId),
                New SqlParameter("@userName", userName),
                New SqlParameter("@applyDate", applyDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' DataSet for one supply order header, with the result table named by tableName.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrder_GetByID(
            ByVal transactionSupplyOrderId As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSTransactionSupplyOrder_GetByID", {New SqlParameter("@transactionSupplyOrderId", transactionSupplyOrderId)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Returns the raw scalar. Here supplierId and holdStatus are strings, so they go as
        ''' nvarchar.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrder_GetByStatus_Scalar(
            ByVal entityId As Long,
            ByVal supplierId As String,
            ByVal holdStatus As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("qryMMSTransactionSupplyOrder_GetByStatus", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@supplierId", supplierId),
                New SqlParameter("@holdStatus", holdStatus)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Here vendorId is a String, while other methods in this file take vendor ids as Long, so
        ''' it is sent as nvarchar rather than bigint.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrder_GetByVendorIDAndInvoiceNo(
            ByVal vendorId As String,
            ByVal invoiceNumber As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSTransactionSupplyOrder_GetByVendorIDAndInvoiceNo", {New SqlParameter("@vendorId", vendorId), New SqlParameter("@invoiceNumber", invoiceNumber)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Returns the raw scalar from the insert. The caller must check for DBNull before
        ''' converting, since CLng(DBNull.Value) throws while CLng(Nothing) gives 0.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrder_Insert_Scalar(
            ByVal entityId As Long,
            ByVal supplierId As String,
            ByVal requiredDate As Date,
            ByVal userName As String,
            ByVal holdStatus As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("qryMMSTransactionSupplyOrder_Insert", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@supplierId", supplierId),
                New SqlParameter("@requiredDate", requiredDate),
                New SqlParameter("@userName", userName),
                New SqlParameter("@holdStatus", holdStatus)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' DataSet of supply orders linked to one sales order id, with the result table named by
        ''' tableName.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrder_ListBySalesOrderID(
            ByVal transactionSalesOrderId As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSTransactionSupplyOrder_ListBySalesOrderID", {New SqlParameter("@transactionSalesOrderId", transactionSalesOrderId)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' DataSet for an entity and a from and to date pair, both sent as datetime.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrder_ListForMobile(
            ByVal entityId As Long,
            ByVal fromDate As Date,
            ByVal toDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSTransactionSupplyOrder_ListForMobile", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@fromDate", fromDate),
                New SqlParameter("@toDate", toDate)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Receives a whole order by Integer transaction number. The apply and receive dates are
        ''' sent separately, and supplyOrderAutoStatus goes as int.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrder_Receive(
            ByVal iTransaction_num As Integer,
            ByVal authorizedBy As String,
            ByVal applyDate As Date,
            ByVal receiveDate As Date,
            ByVal supplyOrderAutoStatus As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrder_Receive", {
                New SqlParameter("@iTransaction_num", iTransaction_num),
                New SqlParameter("@authorizedBy", authorizedBy),
                New SqlParameter("@applyDate", applyDate),
                New SqlParameter("@receiveDate", receiveDate),
                New SqlParameter("@supplyOrderAutoStatus", supplyOrderAutoStatus)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Both id and invoiceNumber are Objects, so SqlClient infers their types at run time. A
        ''' Long id goes as bigint, DBNull.Value goes as NULL, and Nothing leaves the parameter
        ''' unsupplied. The updateStatus flag is sent as bit.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrder_ShippingConfirmation(
            ByVal id As Object,
            ByVal invoiceNumber As Object,
            ByVal updateStatus As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrder_ShippingConfirmation", {
                New SqlParameter("@id", id),
                New SqlParameter("@invoiceNumber", invoiceNumber),
                New SqlParameter("@updateStatus", updateStatus)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' When iRequired_dt has no value it boxes to Nothing, so the parameter's Value is null and
        ''' SqlClient treats it as not supplied. With a value it goes as datetime, as iEntry_dt
        ''' always does.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrder_Update(
            ByVal iTransaction_num As Integer,
            ByVal iRequired_dt As Nullable(Of DateTime),
            ByVal iEntry_dt As DateTime,
            ByVal transactionSalesOrderID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrder_Update", {
                New SqlParameter("@iTransaction_num", iTransaction_num),
                New SqlParameter("@iRequired_dt", iRequired_dt),
                New SqlParameter("@iEntry_dt", iEntry_dt),
                New SqlParameter("@transactionSalesOrderID", transactionSalesOrderID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends the order id and the new status as an int.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrder_UpdateStatusType(
            ByVal transactionSupplyOrderId As Long,
            ByVal statusType As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrder_UpdateStatusType", {New SqlParameter("@transactionSupplyOrderId", transactionSupplyOrderId), New SqlParameter("@statusType", statusType)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends the order id and the invoice number as nvarchar.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrder_UpdateInvoiceNumber(
            ByVal transactionSupplyOrderId As Long,
            ByVal invoiceNumber As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrder_UpdateInvoiceNumber", {New SqlParameter("@transactionSupplyOrderId", transactionSupplyOrderId), New SqlParameter("@invoiceNumber", invoiceNumber)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends the order id and the note text. A note of Nothing gives a null Value, so the
        ''' parameter is treated as not supplied.
        ''' </summary>
        Public Shared Function qryMMSTransactionSupplyOrder_UpdateOrderNote(
            ByVal transactionSupplyOrderId As Long,
            ByVal orderNote As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSupplyOrder_UpdateOrderNote", {New SqlParameter("@transactionSupplyOrderId", transactionSupplyOrderId), New SqlParameter("@orderNote", orderNote)}, Nothing, transaction)
        End Function
    End Class

End Namespace
