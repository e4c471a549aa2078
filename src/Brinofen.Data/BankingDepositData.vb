Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Stateless set of Shared wrappers, one per stored procedure. Each public method copies its
    ''' arguments onto named SqlParameters and makes one call to DataUtility. DataSet results go
    ''' through ExecuteDataSet, IDataReader results through ExecuteReader, and the rest through
    ''' ExecuteNonQuery. A parameter added to a procedure therefore needs both a new argument and a
    ''' matching SqlParameter name here.
    ''' </summary>
    Public Class BankingDepositData

        Public Shared Function qryMMSBankingDeposit_GetTotalByBankingID(
            ByVal bankingID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' New SqlParameter(name, value) infers the SQL type from the .NET value, so the Long
            ' bankingID goes as BigInt; the same inference applies to every parameter built this
            ' way in the class.
            Return DataUtility.ExecuteDataSet("qryMMSBankingDeposit_GetTotalByBankingID", {New SqlParameter("@bankingID", bankingID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Inserts a deposit and hands the new key back through the ByRef bankingDepositID. The
        ''' Integer return is whatever ExecuteNonQuery reports, not the key. Unlike
        ''' qryRENVATECBankingDeposit_Insert, which sends its id as an input, this method reads the
        ''' id after the call, so callers must look at the variable they passed in.
        ''' </summary>
        Public Shared Function qryMMSBankingDeposit_Insert(
            ByVal bankingID As Long,
            ByVal transactionDate As Date,
            ByVal bagNo As String,
            ByVal amountDeposit As Decimal,
            ByVal autoBillAmount As Decimal,
            ByVal manualCashAmount As Decimal,
            ByVal manualCheckAmount As Decimal,
            ByVal achAmount As Decimal,
            ByVal excludeFromBanking As Boolean,
            ByVal managerUserId As Long,
            ByVal witnessUserID As Long,
            ByVal depositWitnessName As String,
            ByVal isSmartSafe As Boolean,
            ByRef bankingDepositID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Output direction means the procedure sets @bankingDepositID. The incoming value only
            ' gives the parameter its Long (BigInt) type. The object is kept in a local so its
            ' Value can be read after the command has run.
            Dim bankingDepositIDParameter As New SqlParameter("@bankingDepositID", bankingDepositID) With {.Direction = ParameterDirection.Output}
            ' Nothing goes in the connection slot and transaction is passed through; no timeout
            ' argument is supplied, unlike the Update methods below. A bagNo or depositWitnessName
            ' of Nothing leaves that parameter's Value null. ADO.NET does not send a null Value as
            ' SQL NULL; only DBNull.Value does that.
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSBankingDeposit_Insert", {
                New SqlParameter("@bankingID", bankingID),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@bagNo", bagNo),
                New SqlParameter("@amountDeposit", amountDeposit),
                New SqlParameter("@autoBillAmount", autoBillAmount),
                New SqlParameter("@manualCashAmount", manualCashAmount),
                New SqlParameter("@manualCheckAmount", manualCheckAmount),
                New SqlParameter("@achAmount", achAmount),
                New SqlParameter("@excludeFromBanking", excludeFromBanking),
                New SqlParameter("@managerUserId", managerUserId),
                New SqlParameter("@witnessUserID", witnessUserID),
                New SqlParameter("@depositWitnessName", depositWitnessName),
                New SqlParameter("@isSmartSafe", isSmartSafe),
                bankingDepositIDParameter}, Nothing, transaction)
            ' Read only after ExecuteNonQuery returns, because output values are filled in once
            ' the command completes; if the call throws, bankingDepositID keeps the caller's
            ' value. DBNull maps to Nothing, which converts to 0 for a Long, so a procedure that
            ' returns no id yields 0. A returned 1234 arrives as 1234 through implicit conversion
            ' from Object.
            bankingDepositID = If(IsDBNull(bankingDepositIDParameter.Value), Nothing, bankingDepositIDParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Writes a deposit with every column supplied, including the collection, authorisation and
        ''' head-office fields. bankingDepositID is a plain input, so the caller chooses the key and
        ''' nothing is read back. dateAuthorised is a non-nullable DateTime, so some date is always
        ''' sent, even for a deposit that was never authorised.
        ''' </summary>
        Public Shared Function qryMMSBankingDeposit_InsertFull(
            ByVal bankingID As Long,
            ByVal transactionDate As DateTime,
            ByVal bagNo As String,
            ByVal amountDeposit As Decimal,
            ByVal autoBillAmount As Decimal,
            ByVal manualCashAmount As Decimal,
            ByVal manualCheckAmount As Decimal,
            ByVal collected As Boolean,
            ByVal amountCollected As Decimal,
            ByVal variance As Decimal,
            ByVal hoConfirmedByUserID As Long,
            ByVal dateAuthorised As DateTime,
            ByVal lost As Boolean,
            ByVal receiptNo As String,
            ByVal excludeFromBanking As Boolean,
            ByVal hoWitnessedByUserID As Long,
            ByVal depositManagerID As Long,
            ByVal depositWitnessID As Long,
            ByVal bagNo2 As String,
            ByVal depositWitnessName As String,
            ByVal bankingDepositID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' SqlClient binds these values by parameter name, not by position, so each name must
            ' match the procedure's exactly; the order here only mirrors the argument list. No
            ' timeout is forwarded.
            Return DataUtility.ExecuteNonQuery("qryMMSBankingDeposit_InsertFull", {
                New SqlParameter("@bankingID", bankingID),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@bagNo", bagNo),
                New SqlParameter("@amountDeposit", amountDeposit),
                New SqlParameter("@autoBillAmount", autoBillAmount),
                New SqlParameter("@manualCashAmount", manualCashAmount),
                New SqlParameter("@manualCheckAmount", manualCheckAmount),
                New SqlParameter("@collected", collected),
                New SqlParameter("@amountCollected", amountCollected),
                New SqlParameter("@variance", variance),
                New SqlParameter("@hoConfirmedByUserID", hoConfirmedByUserID),
                New SqlParameter("@dateAuthorised", dateAuthorised),
                New SqlParameter("@lost", lost),
                New SqlParameter("@receiptNo", receiptNo),
                New SqlParameter("@excludeFromBanking", excludeFromBanking),
                New SqlParameter("@hoWitnessedByUserID", hoWitnessedByUserID),
                New SqlParameter("@depositManagerID", depositManagerID),
                New SqlParameter("@depositWitnessID", depositWitnessID),
                New SqlParameter("@bagNo2", bagNo2),
                New SqlParameter("@depositWitnessName", depositWitnessName),
                New SqlParameter("@bankingDepositID", bankingDepositID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Looks up a deposit by the store number, transaction date and bag number triple. The
        ''' procedure's answer comes back in the ByRef result, and the call status is the function
        ''' value. qryRENVATECBankingDeposit_UpdateAmountCollected identifies its row with the same
        ''' triple.
        ''' </summary>
        Public Shared Function qryRENVATECBankingDeposit_CheckBankingDepositExists(
            ByVal storeNumber As String,
            ByVal transactionDate As Date,
            ByVal bagNo As String,
            ByRef result As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' InputOutput, unlike the Output parameter in qryMMSBankingDeposit_Insert, so the
            ' caller's starting value of result is sent to the procedure as well as read back.
            ' Because it is a Short, it is typed SmallInt.
            Dim resultParameter As New SqlParameter("@result", result) With {.Direction = ParameterDirection.InputOutput}
            Dim status As Integer = DataUtility.ExecuteNonQuery("qryRENVATECBankingDeposit_CheckBankingDepositExists", {
                New SqlParameter("@storeNumber", storeNumber),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@bagNo", bagNo),
                resultParameter}, Nothing, transaction)
            ' A DBNull answer becomes 0 through Nothing's conversion to Short, so a null from the
            ' procedure cannot be told apart from an explicit 0. The value is read only after the
            ' call returns; if the call throws, result is left untouched.
            result = If(IsDBNull(resultParameter.Value), Nothing, resultParameter.Value)
            Return status
        End Function

        ''' <summary>
        ''' Returns the rows the procedure produces for one entity and one business date. Those two
        ''' values are the only inputs sent; the remaining arguments are routing settings passed to
        ''' ExecuteDataSet.
        ''' </summary>
        Public Shared Function qryRENVATECBankingDeposit_GetForWebService(
            ByVal entityID As Long,
            ByVal businessDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECBankingDeposit_GetForWebService", {New SqlParameter("@entityID", entityID), New SqlParameter("@businessDate", businessDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Checks a batch of bag numbers in one round trip. The list travels as a single string
        ''' together with its separator, for example bagNoList "B100;B101" with delimiter ";",
        ''' rather than as one parameter per bag. A Nothing for either string is sent as a null
        ''' Value, not as SQL NULL.
        ''' </summary>
        Public Shared Function qryRENVATECBankingDeposit_GetInvalidBagNo(
            ByVal bagNoList As String,
            ByVal delimiter As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECBankingDeposit_GetInvalidBagNo", {New SqlParameter("@bagNoList", bagNoList), New SqlParameter("@delimiter", delimiter)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Unlike qryMMSBankingDeposit_Insert, bankingDepositID is an ordinary input here and no
        ''' output is read, so the key must be known before the call.
        ''' validCashDiffPerformedOnBankingDepositIDs is declared Decimal and goes to the procedure
        ''' as a decimal value. The Integer returned is ExecuteNonQuery's result, not an id.
        ''' </summary>
        Public Shared Function qryRENVATECBankingDeposit_Insert(
            ByVal bankingID As Long,
            ByVal transactionDate As Date,
            ByVal bagNo As String,
            ByVal amountDeposit As Decimal,
            ByVal autoBillAmount As Decimal,
            ByVal manualCashAmount As Decimal,
            ByVal manualCheckAmount As Decimal,
            ByVal validCashDiffPerformedOnBankingDepositIDs As Decimal,
            ByVal excludeFromBanking As Boolean,
            ByVal managerUserID As Long,
            ByVal witnessUserID As Long,
            ByVal depositWitnessName As String,
            ByVal value13 As Boolean,
            ByVal bankingDepositID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Fourteen values are sent, including @value13 under that exact name. Neither a
            ' connection nor a timeout is passed, only the optional transaction.
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingDeposit_Insert", {
                New SqlParameter("@bankingID", bankingID),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@bagNo", bagNo),
                New SqlParameter("@amountDeposit", amountDeposit),
                New SqlParameter("@autoBillAmount", autoBillAmount),
                New SqlParameter("@manualCashAmount", manualCashAmount),
                New SqlParameter("@manualCheckAmount", manualCheckAmount),
                New SqlParameter("@validCashDiffPerformedOnBankingDepositIDs", validCashDiffPerformedOnBankingDepositIDs),
                New SqlParameter("@excludeFromBanking", excludeFromBanking),
                New SqlParameter("@managerUserID", managerUserID),
                New SqlParameter("@witnessUserID", witnessUserID),
                New SqlParameter("@depositWitnessName", depositWitnessName),
                New SqlParameter("@value13", value13),
                New SqlParameter("@bankingDepositID", bankingDepositID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The DataSet form of this listing. It and
        ''' qryRENVATECBankingDeposit_ListByBankingID_Reader call the same procedure with the same
        ''' single parameter, so a change to that procedure's inputs affects both.
        ''' </summary>
        Public Shared Function qryRENVATECBankingDeposit_ListByBankingID(
            ByVal bankingID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECBankingDeposit_ListByBankingID", {New SqlParameter("@bankingID", bankingID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Runs the same procedure as the DataSet version above but returns an IDataReader instead
        ''' of a filled DataSet. The reader is handed back without being read or closed here, so
        ''' disposing of it is left to the caller. Only the optional transaction is passed, with
        ''' Nothing for the connection.
        ''' </summary>
        Public Shared Function qryRENVATECBankingDeposit_ListByBankingID_Reader(
            ByVal bankingID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECBankingDeposit_ListByBankingID", {New SqlParameter("@bankingID", bankingID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends fromDate and toDate exactly as given, time of day included. Whether the range
        ''' includes its end points is decided inside the procedure, not here.
        ''' </summary>
        Public Shared Function qryRENVATECBankingDeposit_ListByEntityIdAndDateRange(
            ByVal entityID As Long,
            ByVal fromDate As Date,
            ByVal toDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECBankingDeposit_ListByEntityIdAndDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fromDate", fromDate),
                New SqlParameter("@toDate", toDate)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECBankingDeposit_ListByEntityIDDate_Reader(
            ByVal entityID As Long,
            ByVal businessDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECBankingDeposit_ListByEntityIDDate", {New SqlParameter("@entityID", entityID), New SqlParameter("@businessDay", businessDay)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same three inputs as qryRENVATECBankingDeposit_ListByEntityIdAndDateRange, so
        ''' which rows come back depends only on which procedure is named.
        ''' </summary>
        Public Shared Function qryRENVATECBankingDeposit_ListUnconfirmedByEntityId(
            ByVal entityID As Long,
            ByVal fromDate As Date,
            ByVal toDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECBankingDeposit_ListUnconfirmedByEntityId", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fromDate", fromDate),
                New SqlParameter("@toDate", toDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Updates one deposit, chosen by bankingDepositID, sending the collected amount, variance,
        ''' comment, bankingID and alternate bag number. variance is not derived from
        ''' amountCollected here; both come from the caller, so keeping them consistent is the
        ''' caller's job. The timeout is forwarded to ExecuteNonQuery, unlike in the insert methods.
        ''' </summary>
        Public Shared Function qryRENVATECBankingDeposit_Update(
            ByVal bankingDepositID As Long,
            ByVal amountCollected As Decimal,
            ByVal variance As Decimal,
            ByVal comment As String,
            ByVal bankingID As Long,
            ByVal alternateBagNo As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingDeposit_Update", {
                New SqlParameter("@bankingDepositID", bankingDepositID),
                New SqlParameter("@amountCollected", amountCollected),
                New SqlParameter("@variance", variance),
                New SqlParameter("@comment", comment),
                New SqlParameter("@bankingID", bankingID),
                New SqlParameter("@alternateBagNo", alternateBagNo)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECBankingDeposit_Update_Authorise(
            ByVal bankingDepositID As Long,
            ByVal amountCollected As Decimal,
            ByVal variance As Decimal,
            ByVal comment As String,
            ByVal collected As Boolean,
            ByVal lost As Boolean,
            ByVal dateAuthorised As Date,
            ByVal rcptNo As String,
            ByVal hOConfirmedByUserID As Long,
            ByVal bankingID As Long,
            ByVal witnessUserID As Long,
            ByVal alternateBagNo As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingDeposit_Update_Authorise", {
                New SqlParameter("@bankingDepositID", bankingDepositID),
                New SqlParameter("@amountCollected", amountCollected),
                New SqlParameter("@variance", variance),
                New SqlParameter("@comment", comment),
                New SqlParameter("@collected", collected),
                New SqlParameter("@lost", lost),
                New SqlParameter("@dateAuthorised", dateAuthorised),
                New SqlParameter("@rcptNo", rcptNo),
                New SqlParameter("@hOConfirmedByUserID", hOConfirmedByUserID),
                New SqlParameter("@bankingID", bankingID),
                New SqlParameter("@witnessUserID", witnessUserID),
                New SqlParameter("@alternateBagNo", alternateBagNo)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Identifies the deposit by store number, transaction date and bag number instead of
        ''' bankingDepositID, the same triple the existence check uses. amountCollected is the only
        ''' other value sent. A Date parameter carries its time part too, so it must match the
        ''' stored value as the procedure compares it.
        ''' </summary>
        Public Shared Function qryRENVATECBankingDeposit_UpdateAmountCollected(
            ByVal storeNumber As String,
            ByVal transactionDate As Date,
            ByVal bagNo As String,
            ByVal amountCollected As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingDeposit_UpdateAmountCollected", {
                New SqlParameter("@storeNumber", storeNumber),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@bagNo", bagNo),
                New SqlParameter("@amountCollected", amountCollected)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Rewrites the deposit's own fields by bankingDepositID, covering date, bag, amounts,
        ''' exclusion flag, manager and witness. bankingID is not among the parameters sent.
        ''' qryRENVATECBankingDeposit_UpdateForOffline, by contrast, sends both ids.
        ''' </summary>
        Public Shared Function qryRENVATECBankingDeposit_UpdateBankingDeposit(
            ByVal bankingDepositID As Long,
            ByVal transactionDate As Date,
            ByVal bagNo As String,
            ByVal amountDeposit As Decimal,
            ByVal autoBillAmount As Decimal,
            ByVal manualCashAmount As Decimal,
            ByVal manualCheckAmount As Decimal,
            ByVal excludeFromBanking As Boolean,
            ByVal managerUserID As Long,
            ByVal witnessUserID As Long,
            ByVal depositWitnessName As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingDeposit_UpdateBankingDeposit", {
                New SqlParameter("@bankingDepositID", bankingDepositID),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@bagNo", bagNo),
                New SqlParameter("@amountDeposit", amountDeposit),
                New SqlParameter("@autoBillAmount", autoBillAmount),
                New SqlParameter("@manualCashAmount", manualCashAmount),
                New SqlParameter("@manualCheckAmount", manualCheckAmount),
                New SqlParameter("@excludeFromBanking", excludeFromBanking),
                New SqlParameter("@managerUserID", managerUserID),
                New SqlParameter("@witnessUserID", witnessUserID),
                New SqlParameter("@depositWitnessName", depositWitnessName)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECBankingDeposit_UpdateForOffline(
            ByVal bankingDepositID As Long,
            ByVal bankingID As Long,
            ByVal transactionDate As DateTime,
            ByVal bagNo As String,
            ByVal amountDeposit As Decimal,
            ByVal collected As Boolean,
            ByVal amountCollected As Decimal,
            ByVal variance As Decimal,
            ByVal hoConfirmedByUserID As Long,
            ByVal hoWitnessedByUserID As Long,
            ByVal dateAuthorised As DateTime,
            ByVal lost As Boolean,
            ByVal receiptNo As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingDeposit_UpdateForOffline", {
                New SqlParameter("@bankingDepositID", bankingDepositID),
                New SqlParameter("@bankingID", bankingID),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@bagNo", bagNo),
                New SqlParameter("@amountDeposit", amountDeposit),
                New SqlParameter("@collected", collected),
                New SqlParameter("@amountCollected", amountCollected),
                New SqlParameter("@variance", variance),
                New SqlParameter("@hoConfirmedByUserID", hoConfirmedByUserID),
                New SqlParameter("@hoWitnessedByUserID", hoWitnessedByUserID),
                New SqlParameter("@dateAuthorised", dateAuthorised),
                New SqlParameter("@lost", lost),
                New SqlParameter("@receiptNo", receiptNo)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Opens a reader over the procedure's rows for one entity and business day. Like the other
        ''' reader methods, it passes Nothing for the connection and returns the reader without
        ''' reading or closing it.
        ''' </summary>
        Public Shared Function qryRENVATECListAchDetailsByEntityIdBusinessDay_Reader(
            ByVal entityId As Long,
            ByVal businessDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECListAchDetailsByEntityIdBusinessDay", {New SqlParameter("@entityId", entityId), New SqlParameter("@businessDay", businessDay)}, Nothing, transaction)
        End Function
    End Class

End Namespace
