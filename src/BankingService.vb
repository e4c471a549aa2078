' Shared service methods that wrap the Brinofen.Data banking, deposit and settings procedures.
' They turn reader rows into business objects or DataRows, and they run updates that return result
' codes. Most methods call one data-layer procedure inside Try and send any exception to the
' exception policy. A few combine others: the float and change-fund value methods read a row and
' fall back to a constant or zero, InsertBankingAndDeposit gets or creates the banking before
' adding a deposit, and AuthoriseBankingCloseAndEftPos and AuthoriseAndBank group several writes
' in one SqlTransaction. Two pieces of state are shared: the banking-create service, resolved on
' first use, and a per-entity banking settings cache in ServiceCache, which the entity-setting
' insert and delete methods clear before they write.
Imports System.Data.SqlClient
Imports MMS.Utilities
Imports Brinofen.BusinessObjects.CashManagement
Imports Brinofen.Services.Interfaces.CashManagement
Imports System.Linq

''' <summary>
''' These are banking and deposit operations over Brinofen.Data. Almost every member is Shared;
''' the instance members only serve IBankingService. Errors go through the "Service Policy"
''' exception policy. When the policy does not ask for a rethrow, the method returns its initial
''' value: Nothing, 0 or -1.
''' </summary>
Public Class BankingService
    Implements Brinofen.Services.Interfaces.IBankingService


    ''' <summary>
    ''' DefaultRegisterFloat returns this value when there is no row or the column is DBNull. It is
    ''' also the fallback that DefaultRegisterFloat hands to MxDataUtility.DecimalValue.
    ''' </summary>
    Const _defaultRegisterFloat As Decimal = 100D
    ''' <summary>
    ''' DefaultStoreFloat returns this value when GetDefaultStoreFloat gives no row or the
    ''' DefaultStoreFloat column is DBNull.
    ''' </summary>
    Const _defaultFloatCount As Decimal = 2500D

    ''' <summary>
    ''' The values 1, 2 and 3 are the same numbers that ReleaseBanking and IsBankingAuthorised
    ''' switch on as Integer. CreateBasicAndGetBankingID casts the enum to Long before passing it to
    ''' the data layer. EnumDescription gives the display text for each value.
    ''' </summary>
    Public Enum BankingType As Long
        <MMS.Utilities.EnumDescription("Morning")> Morning = 1
        <MMS.Utilities.EnumDescription("Change Over")> ChangeOver = 2
        <MMS.Utilities.EnumDescription("Night")> Night = 3
    End Enum

    ''' <summary>
    ''' A Shared field, so one resolved instance serves every caller in the process once
    ''' BankingCreateService has filled it.
    ''' </summary>
    Private Shared _bankingCreateService As Interfaces.CashManagement.IBankingCreateService
    Private Shared ReadOnly Property BankingCreateService As Interfaces.CashManagement.IBankingCreateService
        Get
            ' The service is resolved from Common.IoC the first time this property is read, and
            ' the stored instance is returned on every later read.
            If _bankingCreateService Is Nothing Then
                _bankingCreateService = Common.IoC.Resolve(Of Interfaces.CashManagement.IBankingCreateService)()
            End If

            Return _bankingCreateService
        End Get
    End Property

    ''' <summary>
    ''' Get the banking for the banking id
    ''' </summary>
    Public Shared Function GetBankingByBankingID(ByVal bankingID As Long) As BusinessObjects.Banking
        ' Stays Nothing when the reader returns no row or when the policy swallows an exception.
        Dim banking As BusinessObjects.Banking = Nothing
        Try
            ' Only the first row is turned into a Banking, and any further rows are ignored. VB
            ' names are case-insensitive, so bankingId here is the bankingID parameter.
            Using reader As IDataReader = Brinofen.Data.BankingData.qryMMSBanking_GetBankingByBankingID_Reader(bankingId, Nothing)
                If reader.Read Then
                    banking = New BusinessObjects.Banking(reader, True)
                End If
            End Using
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try
        Return banking
    End Function

    ''' <summary>
    ''' Get banking and deposit information
    ''' </summary>
    Public Shared Function GetBankingDepositInfo(ByVal entityID As Long, ByVal calendarDay As Date, ByVal showIncompleteBankings As Boolean) As BankingDepositInfoList
        ' Stays Nothing if the reader call or the list construction throws and the policy does not
        ' rethrow.
        Dim banking As BankingDepositInfoList = Nothing
        Dim itemIndex As Integer

        Try
            Using reader As IDataReader = Brinofen.Data.BankingData.qryMMSBanking_GetDepositInfo_Reader(entityID, calendarDay, showIncompleteBankings, Nothing)
                banking = New BankingDepositInfoList(reader)
                ' Sequence numbers start at 1 and follow the order the reader returned the records
                ' in, so three records get 1, 2 and 3. An empty list leaves the loop unused.
                itemIndex = 1
                ' The numbering runs inside the Using block. A failure while assigning Sequence is
                ' therefore handled by the same policy as the read.
                For Each rec As BankingDepositInfo In banking
                    rec.Sequence = itemIndex
                    itemIndex += 1
                Next
            End Using
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try
        Return banking
    End Function


    ''' <summary>
    ''' Queries the banking for the banking type.  
    ''' </summary>
    Public Shared Function GetExpectedDepositByBankingType(bankingId As Long) As Double

        ' Starts at 0.0, so a banking with no transaction rows reports a zero expected deposit.
        Dim total As Double = 0.0
        ' This lookup and the SelectBankingTransaction call below sit outside the Try. Their
        ' exceptions reach the caller directly instead of going through the policy.
        Dim banking As Brinofen.BusinessObjects.Banking = GetBankingByBankingID(bankingId)

        Dim dsLate As DataSet

        ' The transactions are selected by the banking's own EntityID and CreateDate along with
        ' its ID, so the stored banking determines which rows are summed.
        dsLate = BankingCreateService.SelectBankingTransaction(banking.EntityID, bankingId, banking.CreateDate, False)
        Try
            ' DataSetHasRows guards the loop, so a Nothing or empty result returns 0.0.
            If ServicesUtility.DataSetHasRows(dsLate) Then
                For Each dr As DataRow In dsLate.Tables(0).Rows
                    ' Each ExpectedDeposit value is added as a Double, with 0.0 given as the
                    ' fallback value. For example, rows of 120.5 and 79.5 give a total of 200.0.
                    total = total + MxDataUtility.DoubleValue(dr("ExpectedDeposit"), 0.0)
                Next
            End If
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        Return total
    End Function


    ''' <summary>
    ''' Insert a banking and a deposit if either do not exist; otherwise insert a deposit
    ''' </summary>
    ''' <param name="entityID">entity ID</param>
    ''' <param name="businessDay">business day</param>
    ''' <param name="transactionDate">transaction date</param>
    ''' <param name="clerkIDName">clerk's name</param>
    ''' <param name="bagNo">bag no</param>
    Public Shared Function InsertBankingAndDeposit(entityID As Long, businessDay As Date, transactionDate As Date, clerkIDName As String, bankingTypeID As BankingService.BankingType _
        , bagNo As Long, depositAmount As Decimal, autoBillAmount As Decimal, manualCashAmount As Decimal, manualCheckAmount As Decimal, _
        Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
        ' Returns the existing banking for this entity, business day and type, or creates one. The
        ' optional transaction is passed through, so a caller's transaction covers the banking row
        ' as well.
        Dim bankingID As Long = CreateBasicAndGetBankingID(entityID, businessDay, bankingTypeID, transaction)


        ' CreateBasicAndGetBankingID declares its result without an initialiser, so a swallowed
        ' exception there comes back as 0. That 0 raises this MxException instead of inserting a
        ' deposit against no banking.
        If bankingID <= 0 Then
            ' The business day is formatted with the year, an abbreviated month name, the day and
            ' a 24-hour time, which makes the failing entity and day easy to find in the message.
            Throw New MMS.Utilities.MxException(String.Format("Failed to get or create banking for EntityId [{0}], BusinessDay [{1:yyyy-MMM-dd HH:mm:ss}]", entityID, businessDay))
        End If

        ' Passed to BankingDepositService.Insert below in the position after the clerk name.
        Dim bagNo2 As Long = 0


        ' The Long bag number is converted to its decimal string, so 42 becomes "42". The deposit
        ' insert receives the same transaction as the banking lookup, so both run under it when
        ' the caller supplies one.
        Brinofen.Services.BankingDepositService.Insert(bankingID, transactionDate, bagNo.ToString, depositAmount, autoBillAmount, manualCashAmount, manualCheckAmount, False, Long.MinValue, Long.MinValue, clerkIDName, bagNo2, transaction)

        ' True is returned whenever execution gets here. A failure to get the banking shows up
        ' only as the exception thrown above.
        Return True

    End Function

    ''' <summary>
    ''' Queries or creates a banking record
    ''' </summary>
    Public Shared Function CreateBasicAndGetBankingID(entityID As Long, businessDay As Date, bankingTypeID As BankingService.BankingType, _
                                                   Optional transaction As SqlTransaction = Nothing) As Long
        ''Creates a banking or brings back the banking id
        Dim bankingID As Long
        Try
            ' The enum is cast to Long for the data call. On a swallowed exception bankingID keeps
            ' its default of 0, which InsertBankingAndDeposit treats as failure.
            bankingID = Brinofen.Data.BankingData.qryMMSBanking_CreateBasicGetBankingID_Scalar(entityID, businessDay, CType(bankingTypeID, Long), transaction)
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        Return bankingID
    End Function


    ''' <summary>
    ''' deterimine if a cashup is in a banking, if so return True, otherwise return False
    ''' </summary>
    Public Shared Function CheckIfCashupInBanking(ByVal cashupID As Long) As Boolean
        ' There is no Try in this method, so exceptions from the data call reach the caller
        ' without passing through the policy.
        Dim contains As Integer
        Brinofen.Data.BankingData.qryMMSBanking_CheckIfContainsCashup(cashupID, contains)
        ' Only a value of exactly 1 counts as contained. Any other value, including the initial 0
        ' when nothing is written back, gives False.
        If contains = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Release a banking
    ''' </summary>
    ''' <remarks>
    ''' There were discrepancies between the three release stored procedures.
    ''' Only the stored procedure for the banking type of night sets the column BankingClosedDateTime in MMSCashup.
    ''' </remarks>
    Public Shared Function ReleaseBanking(ByVal bankingID As Long, ByVal bankingTypeID As Integer) As Boolean
        ' Starts at 0, so a bankingTypeID outside 1 to 3 skips every Case and ends as False.
        Dim ReturnValue As Integer = 0

        ' Types 1 and 2 use the same release procedure, and type 3 uses the night release
        ' procedure. The numbers match BankingType.Morning, ChangeOver and Night.
        Select Case bankingTypeID

            Case 1
                ReturnValue = Brinofen.Data.BankingData.qryMMSBanking_ReleaseBanking(bankingID, Nothing, 0, False)

            Case 2
                ReturnValue = Brinofen.Data.BankingData.qryMMSBanking_ReleaseBanking(bankingID, Nothing, 0, False)

            Case 3
                ReturnValue = Brinofen.Data.BankingData.qryMMSBanking_ReleaseNightBanking(bankingID, Nothing, 0, False)

        End Select
        ' Any positive count from the release procedure means success. Zero or a negative value
        ' gives False.
        If (ReturnValue > 0) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The interface entry point passes bankingCloseId in as the banking ID of the shared check.
    ''' </summary>
    Public Function IsBankingAuthorized(ByVal bankingCloseId As Long, ByVal bankingTypeId As Integer) As Boolean _
        Implements Interfaces.IBankingService.IsBankingAuthorized
        Return IsBankingAuthorised(bankingCloseId, bankingTypeId)
    End Function

    ''' <summary>
    ''' Determines if the banking has been completed
    ''' </summary>
    Public Shared Function IsBankingAuthorised(ByVal bankingID As Long, ByVal bankingTypeID As Integer) As Boolean
        ' The data call fills this count. It stays 0 when bankingTypeID is not 1, 2 or 3, which
        ' gives False.
        Dim _authorisedCount As Integer
        ' Types 1 and 2 check the banking's authorisation, while type 3 checks the banking close's
        ' authorisation instead. There is no Try here, so data errors propagate unchanged.
        Select Case bankingTypeID

            Case 1
                Brinofen.Data.BankingData.qryMMSBanking_CheckIfBankingAuthorised(bankingID, _authorisedCount)

            Case 2
                Brinofen.Data.BankingData.qryMMSBanking_CheckIfBankingAuthorised(bankingID, _authorisedCount)

            Case 3
                Brinofen.Data.BankingData.qryMMSBanking_CheckIfBankingCloseAuthorised(bankingID, _authorisedCount)

        End Select

        ' The banking counts as authorised only when the count is exactly 1. A count of 2 or more
        ' also returns False.
        If _authorisedCount = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Return the default store float for the associated entity
    ''' </summary>
    Public Shared Function GetDefaultStoreFloatValue(ByVal entityID As Long) As Double
        ' Returns 0.0 if the scalar query throws and the policy swallows the exception.
        Dim _defaultTarget As Double = 0.0
        Try
            ' This reads the default store float as a single scalar. GetDefaultStoreFloat instead
            ' returns the whole first row.
            _defaultTarget = Brinofen.Data.BankingData.qryMMSBanking_GetDefaultStoreFloat_Scalar(entityID, Nothing)
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try
        Return _defaultTarget
    End Function

    ''' <summary>
    ''' Get the default store float for the entity
    ''' </summary>
    Public Shared Function GetDefaultStoreFloat(ByVal entityID As Long) As DataRow
        ' Stays Nothing on a swallowed exception, and DataSetHasRows then sends the method to its
        ' final Return Nothing.
        Dim dataSet As DataSet = Nothing
        Try
            ' "table0" is the name given to the result table, and only Tables(0) is read
            ' afterwards.
            dataSet = Brinofen.Data.BankingData.qryMMSBanking_GetDefaultStoreFloat(entityID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try
        ' Only the first row of the first table is returned, even if the procedure returns more.
        If ServicesUtility.DataSetHasRows(dataSet) Then
            Return dataSet.Tables(0).Rows(0)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Gets the default register float value from the entity
    ''' </summary>
    Public Shared Function DefaultRegisterFloat(ByVal entityID As Long) As Decimal
        ' GetDefaultRegisterFloat supplies the row. A missing row or a swallowed data error both
        ' lead to the 100 fallback.
        Dim dr As DataRow = GetDefaultRegisterFloat(entityID)

        If Not dr Is Nothing Then
            ' The DBNull check runs before the conversion, and DecimalValue is still given the
            ' same fallback in case the value cannot be read as a Decimal.
            If Not IsDBNull(dr("DefaultRegisterFloat")) Then
                Return MxDataUtility.DecimalValue(dr("DefaultRegisterFloat"), _defaultRegisterFloat)
            End If
        End If

        ''Return default
        Return _defaultRegisterFloat
    End Function

    ''' <summary>
    ''' Gets the default register float information
    ''' </summary>
    Public Shared Function GetDefaultRegisterFloat(ByVal entityID As Long) As DataRow
        ' Stays Nothing if the query fails and the policy does not rethrow, so the method returns
        ' Nothing.
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.BankingData.qryMMSBanking_GetDefaultRegisterFloat(entityID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        ' The caller reads the DefaultRegisterFloat column of this row.
        If ServicesUtility.DataSetHasRows(ds) Then
            Return ds.Tables(0).Rows(0)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Return the store change fund
    ''' </summary>
    Public Shared Function GetStoreChangeFund(ByVal entityID As Long) As DataRow
        ' Stays Nothing on a swallowed exception. ChangeFundValue then treats the missing row as a
        ' zero change fund.
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.BankingData.qryMMSBanking_GetStoreChangeFund(entityID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        ' Only the first row is returned, and ChangeFundValue reads its StoreChangeFund column.
        If ServicesUtility.DataSetHasRows(ds) Then
            Return ds.Tables(0).Rows(0)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' This is the target total suggested between each banking
    ''' </summary>
    Public Shared Function GetTargetStoreFloat(ByVal entityID As Long) As DataRow
        ' Stays Nothing on a swallowed exception. TargetStoreFloat then falls back to zero.
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.BankingData.qryMMSBanking_GetTargetStoreFloat(entityID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        ' TargetStoreFloat reads the TargetStoreFloat column of this first row.
        If ServicesUtility.DataSetHasRows(ds) Then
            Return ds.Tables(0).Rows(0)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns Nothing when the second result set has no row or when the policy swallows a read
    ''' error.
    ''' </summary>
    Public Shared Function CloseDetailSelect(ByVal startDate As Date, ByVal endDate As Date, ByVal entityID As Long, ByVal selectedDate As Date, ByVal periodNo As Integer, ByVal fiscalYear As String) As Brinofen.BusinessObjects.BankingCloseDetail
        Dim closeDetail As Brinofen.BusinessObjects.BankingCloseDetail = Nothing
        Try
            Using reader As IDataReader = Brinofen.Data.BankingData.qryMMSBanking_CloseDetailSelect_Reader(startDate, endDate, entityID, selectedDate, periodNo, fiscalYear, Nothing)
                ' The first result set is skipped and the close detail is read from the second, so
                ' the procedure's result-set order must not change.
                reader.NextResult()
                If reader.Read Then
                    closeDetail = New BusinessObjects.BankingCloseDetail(reader, True)
                End If
            End Using
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try
        Return closeDetail
    End Function








    'Returns the close totals for a date range
    Public Shared Function CloseTransactionSummarySelect(ByVal startDate As Date, ByVal endDate As Date, ByVal entityID As Long) As DataRow
        ' Returns the first summary row as a DataRow. SelectCloseTransactionSummary reads the same
        ' kind of data into a BankingCloseTransaction object.
        Dim ds As DataSet = Nothing
        Try
            ' The date range and entity go straight to the summary procedure, and the result table
            ' is named "table0".
            ds = Brinofen.Data.BankingData.qryMMSBanking_CloseTransactionSummarySelect(startDate, endDate, entityID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetHasRows(ds) Then
            Return ds.Tables(0).Rows(0)
        End If

        Return Nothing
    End Function


    'Returns the close totals for a date range
    Public Shared Function SelectCloseTransactionSummary(ByVal startDate As Date, ByVal endDate As Date, ByVal entityID As Long) As Brinofen.BusinessObjects.BankingCloseTransaction
        ' Stays Nothing when the reader has no row or when the policy swallows an error.
        Dim closeTransactionSummary As Brinofen.BusinessObjects.BankingCloseTransaction = Nothing
        Try
            ' Only the first row of the reader becomes the BankingCloseTransaction.
            Using reader As IDataReader = Brinofen.Data.BankingData.qryMMSBanking_CloseTransactionSummarySelect_Reader(startDate, endDate, entityID, Nothing)
                If reader.Read Then
                    closeTransactionSummary = New BusinessObjects.BankingCloseTransaction(reader, True)
                End If
            End Using
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try
        Return closeTransactionSummary
    End Function

    ''' <summary>
    ''' Retrieve data for a given business day
    ''' </summary>
    Public Function GetCashierDepositSummary(businessDay As DateTime, entityId As Long) As DataSet Implements Interfaces.IBankingService.GetCashierDepositSummary
        ' The interface method returns exactly what CashierOverShort returns, including Nothing
        ' for an invalid DataSet.
        Return CashierOverShort(businessDay, entityId)
    End Function

    'Returns data for cashier over short report
    Public Shared Function CashierOverShort(ByVal businessDay As Date, ByVal entityId As Long) As DataSet
        ' Stays Nothing on a swallowed exception, which the DataSetValid check below turns into
        ' Nothing.
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.BankingData.qryMMSBanking_CashierOverShort(businessDay, entityId, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        ' This uses DataSetValid rather than DataSetHasRows and returns the whole DataSet, so
        ' callers can see every table the procedure produced.
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' DailySummary by EntityId and SelectedDate
    ''' </summary>
    Public Shared Function DailySummary(ByVal entityID As Long, ByVal selectedDate As Date, Optional ByVal useBusinessDayLogic As Boolean = False) As DataRow
        ' The optional useBusinessDayLogic defaults to False and is passed to the procedure
        ' unchanged.
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.BankingData.qryMMSBanking_DailySummary(entityID, selectedDate, useBusinessDayLogic, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try
        ' Only the first row of the first table is returned.
        If ServicesUtility.DataSetHasRows(ds) Then
            Return ds.Tables(0).Rows(0)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns a reader for a daily summary
    ''' </summary>
    Public Shared Function DailySummary_Reader(ByVal entityID As Long, ByVal selectedDate As Date, Optional ByVal useBusinessDayLogic As Boolean = False) As Brinofen.BusinessObjects.BankingClose
        ' Stays Nothing when there is no row or when the policy swallows a read error.
        Dim bankingClose As BusinessObjects.BankingClose = Nothing
        Try
            ' The same procedure as DailySummary, read through a reader, with its first row mapped
            ' to a BankingClose.
            Using reader As IDataReader = Brinofen.Data.BankingData.qryMMSBanking_DailySummary_Reader(entityID, selectedDate, useBusinessDayLogic, Nothing)
                If reader.Read Then
                    bankingClose = New BusinessObjects.BankingClose(reader)
                End If
            End Using
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        Return bankingClose
    End Function

    '*****
    'Perform final authorisation on banking information
    '*****

    Public Shared Function Authorise(ByVal bEDEnvelopeNumber As String, ByVal preparedByName As String, ByVal preparedByAuthorised As Boolean, ByVal verifiedByName As String, ByVal verifiedByAuthorised As Boolean, ByVal bankedByName As String, ByVal bankedByAuthorised As Boolean, ByVal witnessedByName As String, ByVal witnessedByAuthorised As Boolean, ByVal completed As Boolean, ByVal bankingID As Long) As Integer

        ' -1 is what the caller sees when the authorise call throws and the policy does not
        ' rethrow. Otherwise it gets the procedure's return value.
        Dim _result As Integer = -1

        Try
            ' No transaction is passed here, so this authorisation stands alone. AuthoriseAndBank
            ' makes the same call inside its transaction.
            _result = Brinofen.Data.BankingData.qryMMSBanking_Authorise(bEDEnvelopeNumber, preparedByName, preparedByAuthorised, verifiedByName, verifiedByAuthorised, bankedByName, bankedByAuthorised, witnessedByName, witnessedByAuthorised, completed, bankingID, Nothing, 0, False)
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        Return _result

    End Function

    ''' <summary>
    ''' Returns the unauthorise procedure's result, or -1 when an exception is swallowed.
    ''' </summary>
    Public Shared Function Unauthorise(ByVal entityID As Long, ByVal bankingID As Long) As Integer

        Dim _result As Integer = -1
        Try
            _result = Brinofen.Data.BankingData.qryMMSBanking_Unauthorize(entityID, bankingID, Nothing, 0, False)
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        Return _result

    End Function

    ''' <summary>
    ''' This authorises a banking
    ''' </summary>
    Public Shared Function Authorise(ByVal authorisation As BusinessObjects.BankingAuthorisation) As Integer

        ' -1 marks a swallowed failure, since the data call's own result replaces it only on
        ' success.
        Dim _result As Integer = -1
        Try
            ' This reads every argument from the BankingAuthorisation object, in the same order as
            ' the parameter-list overload, so both overloads reach the same procedure.
            With authorisation
                _result = Brinofen.Data.BankingData.qryMMSBanking_Authorise(.BEDEnvelopeNumber, .PreparedByName, .PreparedByAuthorised, .VerifiedByName, .VerifiedByAuthorised, .BankedByName, .BankedByAuthorised, .WitnessedByName, .WitnessedByAuthorised, .Completed, .BankingID, Nothing, 0, False)
            End With
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        Return _result

    End Function

    '*****
    'Create a new banking header record including final count
    '*****

    Public Shared Function CreateWithFinalCountInclSkims(ByVal entityID As Long, ByVal selectedDate As Date, ByVal periodNo As Integer, ByVal fiscalYear As String, ByVal bankingTypeID As Long) As DataSet

        ' Returns the whole DataSet from the create procedure, or Nothing when it is not valid or
        ' the call failed.
        Dim dSet As DataSet = Nothing
        Try
            ' bankingTypeID is a Long here, matching the underlying type of the BankingType enum.
            dSet = Brinofen.Data.BankingData.qryMMSBanking_CreateWithFinalCountInclSkims(entityID, selectedDate, periodNo, fiscalYear, bankingTypeID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        ' DataSetValid decides whether the caller gets the DataSet or Nothing.
        If ServicesUtility.DataSetValid(dSet) Then
            Return dSet
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Returns the update's result code, or -1 when an exception is swallowed.
    ''' </summary>
    Public Shared Function UpdateStoreChangeFund(ByVal entityID As Long, ByVal storeChangeFund As Double) As Integer

        Dim _result As Integer = -1

        Try
            _result = Brinofen.Data.BankingData.qryMMSBanking_UpdateStoreChangeFund(entityID, storeChangeFund, Nothing, 0, False)
            ' The entity is removed from EntityService's cache only after the update returns. If
            ' the update throws, control jumps to Catch and the eviction is skipped.
            EntityService.RemoveEntityFromCache(entityID)
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        Return _result

    End Function

    ''' <summary>
    ''' [date] is bracketed because Date is a VB keyword. The result is the procedure's return
    ''' value, or -1 on a swallowed failure.
    ''' </summary>
    Public Shared Function UpdateBankedOnSalesSummary(ByVal entityID As Long, ByVal [date] As Date, ByVal amount As Double) As Integer

        Dim _result As Integer = -1

        Try
            _result = Brinofen.Data.BankingData.qryMMSBanking_UpdateBankedOnSalesSummary(entityID, [date], amount, Nothing, 0, False)
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        Return _result

    End Function

    ''' <summary>
    ''' Updates the banked on total for the specified date.
    ''' </summary>
    Public Shared Function UpdateAndOverrideBankedOnSalesSummary(entityID As Long, [date] As Date, amount As Double) As Integer

        ' Same shape as UpdateBankedOnSalesSummary but calls the override procedure, with -1
        ' returned on a swallowed failure.
        Dim _result As Integer = -1

        Try
            _result = Brinofen.Data.BankingData.qryMMSBanking_UpdateAndOverrideBankedOnSalesSummary(entityID, [date], amount, Nothing, 0, False)
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        Return _result

    End Function

    ''' <summary>
    ''' Finds a single banking by entity, type and create date. Only the first reader row is used,
    ''' and the result is Nothing when there is none.
    ''' </summary>
    Public Shared Function SelectForHeadOffice(ByVal entityID As Long, ByVal bankingTypeID As Integer, ByVal createDate As Date) As BusinessObjects.Banking
        Dim banking As BusinessObjects.Banking = Nothing
        Try
            Using reader As IDataReader = Brinofen.Data.BankingData.qryMMSBanking_SelectForHeadOffice_Reader(entityID, bankingTypeID, createDate, Nothing)
                If reader.Read Then
                    banking = New BusinessObjects.Banking(reader, True)
                End If
            End Using
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try
        Return banking
    End Function

    ''' <summary>
    ''' Get all bankings for a given day.
    ''' </summary>
    Public Shared Function SelectByDate(ByVal entityID As Long, ByVal bankingDate As Date) As BusinessObjects.BankingList
        ' Stays Nothing on a swallowed error. Otherwise it holds whatever BankingList builds from
        ' the reader.
        Dim banking As BusinessObjects.BankingList = Nothing
        Try
            Using reader As IDataReader = Brinofen.Data.BankingData.qryMMSBanking_SelectByDate_Reader(entityID, bankingDate, Nothing)
                ' The whole reader is handed to the BankingList constructor, which consumes it
                ' before Using disposes it.
                banking = New BusinessObjects.BankingList(reader)
            End Using
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try
        Return banking
    End Function

    ''' <summary>
    ''' Long.MinValue is passed as CashCountID when the caller has none.
    ''' </summary>
    Public Shared Function UpdateTotals(ByVal expectedDepositTotal As Double, ByVal actualDepositTotal As Double, ByVal bankingID As Long) As Integer
        Return UpdateTotals(expectedDepositTotal, actualDepositTotal, bankingID, Long.MinValue)
    End Function

    ''' <summary>
    ''' Returns the totals update result, or -1 when an exception is swallowed.
    ''' </summary>
    Public Shared Function UpdateTotals(ByVal expectedDepositTotal As Double, ByVal actualDepositTotal As Double, ByVal bankingID As Long, ByVal CashCountID As Long) As Integer

        Dim _result As Integer = -1

        Try
            ' Expected and actual totals are passed as Doubles along with the banking and cash
            ' count IDs, without a transaction.
            _result = Brinofen.Data.BankingData.qryMMSBanking_UpdateTotals(expectedDepositTotal, actualDepositTotal, bankingID, CashCountID, Nothing, 0, False)
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        Return _result

    End Function

    '*****
    'Update PM deposit for the given date
    '*****

    Public Shared Function BankingCloseUpdate(ByVal depositPMActual As Double, ByVal bankingDate As Date, ByVal entityID As Long) As Integer

        ' Returns the close-update result, or -1 on a swallowed exception.
        Dim _result As Integer = -1

        Try
            ' AuthoriseAndBank makes this same call, inside its transaction, for bankingType 0.
            _result = Brinofen.Data.BankingData.qryMMSBankingClose_Update(depositPMActual, bankingDate, entityID, Nothing, 0, False)
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        Return _result

    End Function

    '*****
    'Update AM deposit for the given date
    '*****

    Public Shared Function BankingCloseUpdateAMDeposit(ByVal depositAM As Double, ByVal bankingDate As Date, ByVal entityID As Long) As Integer

        ' Returns the AM-deposit update result, or -1 on a swallowed exception.
        Dim _result As Integer = -1

        Try
            ' AuthoriseAndBank makes this same call, inside its transaction, for bankingType 1.
            _result = Brinofen.Data.BankingData.qryMMSBankingClose_UpdateAMDeposit(depositAM, bankingDate, entityID, Nothing, 0, False)
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        Return _result

    End Function

    '*****
    'Authorise banking close panel
    '*****

    Public Shared Function AuthoriseBankingClose(ByVal eftpos As Double, ByVal withhold As Double, ByVal rebank As Double, ByVal cashVariance As Double, ByVal bankingCloseID As Long, ByVal username As String, ByVal entityId As Long) As Integer

        ' Returns the close authorisation result, or -1 when an exception is swallowed.
        Dim _result As Integer = -1

        Try
            _result = Brinofen.Data.BankingData.qryMMSBankingClose_Authorise(eftpos, withhold, rebank, cashVariance, bankingCloseID, username, Nothing, 0, False)
            ' The entity cache entry is evicted only after the authorisation succeeds. A throw
            ' skips this line.
            EntityService.RemoveEntityFromCache(entityId)
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        Return _result

    End Function

    Public Shared Sub AuthoriseBankingCloseAndEftPos(ByVal entityID As Long, ByVal [date] As Date, ByVal eftpos As Double, ByVal withhold As Double, ByVal rebank As Double, ByVal cashVariance As Double, ByVal bankingCloseID As Long, ByVal username As String)
        ' The transaction is opened before the Try. Any path that leaves the Try either commits or
        ' rolls it back.
        Dim trans As SqlTransaction = Brinofen.Data.DataUtility.BeginTransaction("", IsolationLevel.ReadCommitted)

        ' This runs before the Try and outside the transaction, and its result is not kept.
        BankingDepositSettings_ListByEntityID(entityID)
        Try
            ' The close authorisation, the EFTPOS total in the sales summary and the EFTPOS
            ' reconciliation are written through the same transaction, so all commit or all roll back.
            Brinofen.Data.BankingData.qryMMSBankingClose_Authorise(eftpos, withhold, rebank, cashVariance, bankingCloseID, username, trans, 0, False)
            Brinofen.Data.BankingData.qryMMSBanking_UpdateEftposOnSalesSummary(entityID, [date], eftpos, trans, 0, False)
            ' The EFTPOS Double is converted to Decimal for the reconciliation row, and 0D is
            ' passed as the other amount.
            Brinofen.Data.BankingEftposReconData.qryMMSBankingEftposRecon_InsertOrUpdateAmountDeposit(entityID, [date], bankingCloseID, CDec(eftpos), 0D, trans, 0, False)
            Brinofen.Data.DataUtility.CommitTransaction(trans)
        Catch ex As Exception
            ' Rollback comes before the policy runs. When the policy does not rethrow, the Sub
            ' returns normally, and the caller gets no sign that nothing was saved.
            Brinofen.Data.DataUtility.RollbackTransaction(trans)
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Authorise a banking and bank it (update BankingClose, BankingCloseSummary, Banking auth fields)
    ''' </summary>
    ''' <returns>True when banked</returns>
    Public Shared Function AuthoriseAndBank(ByVal entityID As Long, ByVal bankingDate As Date, ByVal bankingAmount As Decimal, ByVal bankingType As Integer, ByVal authorisation As BusinessObjects.BankingAuthorisation, Optional ByVal updateCloseAndSummary As Boolean = True) As Boolean

        ' One transaction covers the close update, the sales summary update and the authorisation,
        ' so they commit or roll back together.
        Dim trans As SqlTransaction = Brinofen.Data.DataUtility.BeginTransaction("", IsolationLevel.ReadCommitted)
        Dim banked As Boolean = False

        Try
            If updateCloseAndSummary = True Then
                ' bankingType here is 0 or 1, not the 1 to 3 of BankingType. 0 writes the PM
                ' deposit and 1 writes the AM deposit. Any other value skips the close update but
                ' still updates the sales summary.
                If bankingType = 0 Then
                    ' For type 0 the date moves back one day before both the close update and the
                    ' sales summary update. A banking dated on day D therefore records the PM
                    ' deposit and banked amount against day D minus one.
                    bankingDate = bankingDate.AddDays(-1)
                    Brinofen.Data.BankingData.qryMMSBankingClose_Update(CDbl(bankingAmount), bankingDate, entityID, trans, 0, False)
                ElseIf bankingType = 1 Then
                    Brinofen.Data.BankingData.qryMMSBankingClose_UpdateAMDeposit(CDbl(bankingAmount), bankingDate, entityID, trans, 0, False)
                End If
                ' This receives bankingDate after any type-0 shift, so it always updates the same
                ' day as the close update above.
                Brinofen.Data.BankingData.qryMMSBanking_UpdateBankedOnSalesSummary(entityID, bankingDate, CDbl(bankingAmount), trans, 0, False)
            End If

            With authorisation
                ' The authorisation always runs, even when updateCloseAndSummary is False, and it
                ' uses the same transaction.
                Brinofen.Data.BankingData.qryMMSBanking_Authorise(.BEDEnvelopeNumber, .PreparedByName, .PreparedByAuthorised, .VerifiedByName, .VerifiedByAuthorised, .BankedByName, .BankedByAuthorised, .WitnessedByName, .WitnessedByAuthorised, .Completed, .BankingID, trans, 0, False)
            End With

            ' banked is set before the commit. If any earlier write throws, control skips to Catch
            ' and banked stays False.
            banked = True
            Brinofen.Data.DataUtility.CommitTransaction(trans)

        Catch ex As Exception
            ' The rollback undoes every write in this method before the exception policy decides
            ' whether to rethrow.
            Brinofen.Data.DataUtility.RollbackTransaction(trans)
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        Return banked
    End Function

    '*****
    'Gets last authorised bankingtypeid
    '*****

    Public Shared Function GetLastAuthorisedBankingTypeIDForDay(ByVal entityID As Long, ByVal selectedDate As Date, ByRef lastAuthorisedBankingTypeID As Byte) As Integer

        ' Returns the procedure's result, or -1 on a swallowed failure. The last authorised type
        ' comes back through the ByRef Byte argument.
        Dim _result As Integer = -1

        Try
            ' lastAuthorisedBankingTypeID is passed straight to the data call, so any value it
            ' writes back reaches the caller.
            _result = Brinofen.Data.BankingData.qryMMSBanking_GetLastAuthorisedBankingTypeIDForDay(entityID, selectedDate, lastAuthorisedBankingTypeID)
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        Return _result

    End Function

    ''' <summary>
    ''' Insert banking in the database
    ''' </summary>
    ''' <param name="banking">BusinessObjects.Banking</param>
    ''' <param name="Transaction">SqlTransaction</param>
    ''' <returns>Integer</returns>
    Public Shared Function InsertBanking(ByVal banking As Brinofen.BusinessObjects.Banking, ByVal transaction As SqlTransaction) As Integer
        ' Returns the insert result, or -1 when an exception is swallowed.
        Dim _result As Integer = -1
        Try
            With banking
                ' Every Banking property goes to the insert procedure in this fixed order, with
                ' BankingID and the caller's transaction last. Adding a column means changing both
                ' this list and the procedure signature.
                _result = Brinofen.Data.BankingData.qryMMSBanking_Insert(.EntityID,
                                                                  .CreateDate,
                                                                  .LastModified,
                                                                  .StartDatetime,
                                                                  .EndDatetime,
                                                                  .TransactionDate,
                                                                  .PeriodNo,
                                                                  .FiscalYear,
                                                                  .BEDEnvelopeNumber,
                                                                  .PreparedByName,
                                                                  .PreparedByAuthorised,
                                                                  .VerifiedByName,
                                                                  .VerifiedByAuthorised,
                                                                  .BankedByName,
                                                                  .BankedByAuthorised,
                                                                  .WitnessedByName,
                                                                  .WitnessedByAuthorised,
                                                                  .Completed,
                                                                  .BankingTypeID,
                                                                  .ExpectedDepositTotal,
                                                                  .ActualDepositTotal,
                                                                  .RebankedTotal,
                                                                  .CashDropsTotal,
                                                                  .ActualBankedTotal,
                                                                  .HOComments,
                                                                  .HOAuthorisedByID,
                                                                  .CashCountID,
                                                                  .BankingID,
                                                                  transaction)
            End With
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        Return _result
    End Function

    ''' <summary>
    ''' Gets the Default Store Float.
    ''' </summary>
    Public Shared Function DefaultStoreFloat(ByVal entityID As Long) As Decimal
        ' GetDefaultStoreFloat supplies the row. A missing row, a swallowed data error or a DBNull
        ' column all lead to the 2500 fallback.
        Dim dr As DataRow = GetDefaultStoreFloat(entityID)
        If Not dr Is Nothing Then
            If Not IsDBNull(dr("DefaultStoreFloat")) Then
                ' CDec converts the column with no fallback, so a value that cannot be read as a
                ' Decimal throws here, outside any Try.
                Return CDec(dr("DefaultStoreFloat"))
            End If
        End If
        'Return default
        Return _defaultFloatCount
    End Function

    ''' <summary>
    ''' Gets a current Store Change Fund
    ''' </summary>
    Public Shared Function ChangeFundValue(ByVal entityID As Long) As Decimal
        ' Returning Nothing from a Decimal function gives 0D, so a missing row or a DBNull
        ' StoreChangeFund yields a zero change fund rather than a null.
        Dim dr As DataRow = GetStoreChangeFund(entityID)
        If Not dr Is Nothing Then
            If Not IsDBNull(dr("StoreChangeFund")) Then
                Return CDec(dr("StoreChangeFund"))
            End If
        End If
        'Return default
        Return Nothing
    End Function
    ''' <summary>
    ''' Gets the Target Store Float
    ''' </summary>
    Public Shared Function TargetStoreFloat(ByVal entityID As Long) As Decimal

        ' As with ChangeFundValue, the final Return Nothing gives 0D. A missing or null target
        ' float therefore reads as zero.
        Dim dr As DataRow = GetTargetStoreFloat(entityID)

        If Not dr Is Nothing Then
            If Not IsDBNull(dr("TargetStoreFloat")) Then
                Return CDec(dr("TargetStoreFloat"))
            End If
        End If

        'Return default
        Return Nothing
    End Function

    ''' <summary>
    ''' Update banking in the database for an offline cashup
    ''' </summary>
    ''' <param name="banking">BusinessObjects.Banking</param>
    ''' <param name="Transaction">SqlTransaction</param>
    ''' <returns>Integer</returns>
    Public Shared Function UpdateForOfflineCashup(ByVal banking As Brinofen.BusinessObjects.Banking, ByVal transaction As SqlTransaction) As Integer
        ' Returns the offline update result, or -1 when an exception is swallowed.
        Dim _result As Integer = -1
        Try
            With banking
                ' This passes BankingID first and ends with the transaction and the two trailing
                ' arguments. Unlike InsertBanking it sends no CashCountID.
                _result = Brinofen.Data.BankingData.qryMMSBanking_UpdateForOffline(.BankingID,
                                                                  .EntityID,
                                                                  .CreateDate,
                                                                  .LastModified,
                                                                  .StartDatetime,
                                                                  .EndDatetime,
                                                                  .TransactionDate,
                                                                  .PeriodNo,
                                                                  .FiscalYear,
                                                                  .BEDEnvelopeNumber,
                                                                  .PreparedByName,
                                                                  .PreparedByAuthorised,
                                                                  .VerifiedByName,
                                                                  .VerifiedByAuthorised,
                                                                  .BankedByName,
                                                                  .BankedByAuthorised,
                                                                  .WitnessedByName,
                                                                  .WitnessedByAuthorised,
                                                                  .Completed,
                                                                  .BankingTypeID,
                                                                  .ExpectedDepositTotal,
                                                                  .ActualDepositTotal,
                                                                  .RebankedTotal,
                                                                  .CashDropsTotal,
                                                                  .ActualBankedTotal,
                                                                  .HOComments,
                                                                  .HOAuthorisedByID,
                                                                  transaction,
                                                                  0,
                                                                  False)
            End With
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        Return _result
    End Function

    ''' <summary>
    ''' Reads one settings record by its ID, without going through the per-entity settings cache.
    ''' The result is Nothing when there is no row or an error is swallowed.
    ''' </summary>
    Public Shared Function BankingSettings_GetBySettingsID(ByVal settingID As Integer) As Brinofen.BusinessObjects.BankingSettings
        Dim bankingSettings As BusinessObjects.BankingSettings = Nothing
        Try
            Using reader As IDataReader = Brinofen.Data.BankingData.qryMMSBankingSettings_GetBySettingID_Reader(settingID, Nothing)
                If reader.Read Then
                    bankingSettings = New BusinessObjects.BankingSettings(reader)
                End If
            End Using
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try
        Return bankingSettings
    End Function

    Public Function GetBankingSettings(ByVal entityId As Long) As Brinofen.BusinessObjects.BankingSettings _
        Implements Interfaces.IBankingService.GetBankingSettings
        ' Nothing is passed as the transaction, so a cache miss reads outside any transaction.
        Return BankingSettings_ListByEntityID(entityId, Nothing)
    End Function

    Public Shared Function BankingSettings_ListByEntityID(ByVal entityID As Long, Optional transaction As SqlTransaction = Nothing) As Brinofen.BusinessObjects.BankingSettings

        Dim bankingSetting As BusinessObjects.BankingSettings = Nothing
        ' All entities share one dictionary, stored in ServiceCache under the "" key and mapping
        ' entity ID to that entity's settings.
        Dim cache As IDictionary(Of Long, BusinessObjects.BankingSettings) = ServiceCache.GetBankingSettings("")

        ' The first call, or any call after the cache has been evicted, creates an empty
        ' ThreadSafeDictionary and stores it for later calls.
        If cache Is Nothing Then
            cache = New Common.ThreadSafeDictionary(Of Long, BusinessObjects.BankingSettings)
            ServiceCache.InsertBankingSettings(cache, "")
        End If

        ' A cache hit returns the stored settings without a database read, and the transaction
        ' argument is then unused.
        If (cache.ContainsKey(entityID)) Then
            bankingSetting = cache(entityID)
        Else
            Try
                Using reader As IDataReader = Brinofen.Data.BankingData.qryMMSBankingSettings_ListByEntityID_Reader(entityID, transaction)
                    If reader.Read Then
                        bankingSetting = New BusinessObjects.BankingSettings(reader)
                    End If
                End Using
                ' The result is cached even when the reader returned no row. An entity without
                ' settings keeps returning Nothing without a new query until the cache is cleared.
                ' This line sits inside the Try, so a failed read caches nothing.
                cache.Add(entityID, bankingSetting)
            Catch ex As Exception
                Dim rethrow As Boolean
                rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
                If rethrow Then
                    Throw
                End If
            End Try
        End If

        Return bankingSetting
    End Function

    Public Shared Function GetByDescription(ByVal bankingDescription As String) As Brinofen.BusinessObjects.BankingSettings
        ' Looks settings up by their description text rather than by ID, without going through the
        ' cache. The result is Nothing when there is no match or an error is swallowed.
        Dim bankingSettings As BusinessObjects.BankingSettings = Nothing
        Try
            Using reader As IDataReader = Brinofen.Data.BankingData.qryMMSBankingSettings_GetByDescription_Reader(bankingDescription, Nothing)
                If reader.Read Then
                    bankingSettings = New BusinessObjects.BankingSettings(reader)
                End If
            End Using
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try
        Return bankingSettings
    End Function

    Public Shared Function InsertEntityBankingSetting(bankingSettingsID As Integer, entityID As Long, Optional transaction As SqlTransaction = Nothing) As Integer
        Dim _result As Integer = -1
        ' The whole settings cache is cleared before the insert, so the next
        ' BankingSettings_ListByEntityID call for any entity reads from the database. The ?.
        ' operator skips the Clear when no cache exists.
        ServiceCache.GetBankingSettings("")?.Clear()
        Try
            ' The optional transaction is passed through, so the link row can be written as part
            ' of a caller's transaction.
            _result = Brinofen.Data.BankingData.qryMMSEntityBankingSettings_InsertEntityBankingSetting(bankingSettingsID, entityID, transaction, 0, False)

        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        Return _result
    End Function
    Public Shared Function DeleteEntityBankingSetting(bankingSettingsID As Integer, entityID As Long, Optional transaction As SqlTransaction = Nothing) As Integer
        Dim _result As Integer = -1
        ' Clears the cache before the delete, as the insert does, so no entity keeps a cached
        ' setting that this delete has removed.
        ServiceCache.GetBankingSettings("")?.Clear()
        Try
            _result = Brinofen.Data.BankingData.qryMMSEntityBankingSettings_DeleteEntityBankingSetting(bankingSettingsID, entityID, transaction, 0, False)

        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        Return _result
    End Function

    Public Shared Function BankingDepositSettings_GetByID(ByVal settingID As Integer) As Brinofen.BusinessObjects.BankingDepositSettings
        ' Stays Nothing when there is no row for the ID or when the policy swallows an error.
        Dim bankingDepositSettings As BusinessObjects.BankingDepositSettings = Nothing
        Try
            Using reader As IDataReader = Brinofen.Data.BankingData.qryMMSBankingDepositSettings_GetByID_Reader(settingID, Nothing)
                If reader.Read Then
                    bankingDepositSettings = New BusinessObjects.BankingDepositSettings(reader)
                End If
            End Using
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try
        Return bankingDepositSettings
    End Function

    Public Shared Function BankingDepositSettings_ListByEntityID(ByVal entityID As Long) As Brinofen.BusinessObjects.BankingDepositSettings
        ' Only the first row for the entity is read, so one BankingDepositSettings is returned
        ' even if several exist.
        Dim bankingDepositSettings As BusinessObjects.BankingDepositSettings = Nothing
        Try
            Using reader As IDataReader = Brinofen.Data.BankingData.qryMMSBankingDepositSettings_ListByEntityID_Reader(entityID, Nothing)
                If reader.Read Then
                    bankingDepositSettings = New BusinessObjects.BankingDepositSettings(reader)
                End If
            End Using
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try
        Return bankingDepositSettings
    End Function

    ''' <summary>
    ''' The first table's first row holds the deposit total in column 0 and the last bag in column
    ''' 1. The columns are read by position, so their order in the procedure matters.
    ''' </summary>
    Public Shared Function GetDepositTotalByBankingID(ByVal bankingID As Long, ByRef lastBag As String) As Decimal
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.BankingDepositData.qryMMSBankingDeposit_GetTotalByBankingID(bankingID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        ' When there are no rows, lastBag is left as the caller passed it and the method returns
        ' 0.
        If ServicesUtility.DataSetHasRows(ds) Then
            ' StringValue reads column 1 into the ByRef lastBag before the total is returned.
            lastBag = MxDataUtility.StringValue(ds.Tables(0).Rows(0).Item(1))
            ' The total is read from column 0, with 0D as the fallback given to DecimalValue.
            Return MxDataUtility.DecimalValue(ds.Tables(0).Rows(0).Item(0), 0D)
        End If

        Return 0
    End Function

    Public Shared Function BankingDepositInsert(ByVal bankingID As Long, ByVal transactionDate As Date, ByVal bagNo As String, ByVal amountDeposit As Decimal, ByVal autoBillAmount As Decimal, ByVal manualCashAmount As Decimal, ByVal manualCheckAmount As Decimal, ByVal managerUserId As Long, ByVal witnessUserID As Long, ByVal depositWitnessName As String, ByVal isSmartSafe As Boolean, ByRef bankingDepositID As Long, Optional ByVal excludeFromBanking As Boolean = False) As Integer
        ' This overload has no ACH amount. It passes 0D for it and forwards every other argument,
        ' including the ByRef bankingDepositID, to the full overload.
        Return BankingDepositInsert(bankingID, transactionDate, bagNo, amountDeposit, autoBillAmount, manualCashAmount, manualCheckAmount, 0D, managerUserId, witnessUserID, depositWitnessName, isSmartSafe, bankingDepositID, excludeFromBanking)
    End Function

    Public Shared Function BankingDepositInsert(ByVal bankingID As Long, ByVal transactionDate As Date, ByVal bagNo As String, ByVal amountDeposit As Decimal, ByVal autoBillAmount As Decimal, ByVal manualCashAmount As Decimal, ByVal manualCheckAmount As Decimal, ByVal achAmount As Decimal, ByVal managerUserId As Long, ByVal witnessUserID As Long, ByVal depositWitnessName As String, ByVal isSmartSafe As Boolean, ByRef bankingDepositID As Long, Optional ByVal excludeFromBanking As Boolean = False) As Integer
        ' Returns the insert result, or -1 when an exception is swallowed.
        Dim _result As Integer = -1
        Try
            ' The data call takes excludeFromBanking before managerUserId, which is a different
            ' order from this method's parameter list. bankingDepositID is passed on so the
            ' caller's ByRef variable can receive the new ID.
            _result = Brinofen.Data.BankingDepositData.qryMMSBankingDeposit_Insert(bankingID, transactionDate, bagNo, amountDeposit, autoBillAmount, manualCashAmount, manualCheckAmount, achAmount, excludeFromBanking, managerUserId, witnessUserID, depositWitnessName, isSmartSafe, bankingDepositID)

        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try
        Return _result
    End Function

    ''' <summary>
    ''' Insert or update deposit in the database
    ''' </summary>
    ''' <param name="bankingDeposit">BusinessObjects.BankingDeposit</param>
    ''' <param name="Transaction">SqlTransaction</param>
    ''' <returns>Integer</returns>
    Public Shared Function InsertBankingDeposit(ByVal bankingDeposit As Brinofen.BusinessObjects.BankingDeposit, ByVal transaction As SqlTransaction) As Integer
        ' Returns the insert result, or -1 when an exception is swallowed.
        Dim _result As Integer = -1
        Try
            With bankingDeposit
                ' All deposit fields are passed positionally, with BankingDepositID and the
                ' caller's transaction last. Collection, variance, head-office and witness fields
                ' are all sent in the same call.
                _result = Brinofen.Data.BankingDepositData.qryMMSBankingDeposit_InsertFull(.BankingID,
                                                                  .TransactionDate,
                                                                  .BagNo,
                                                                  .AmountDeposit,
                                                                  .AutoBillAmount,
                                                                  .ManualCashAmount,
                                                                  .ManualCheckAmount,
                                                                  .Collected,
                                                                  .AmountCollected,
                                                                  .Variance,
                                                                  .HOConfirmedByUserID,
                                                                  .DateAuthorised,
                                                                  .Lost,
                                                                  .ReceiptNo,
                                                                  .ExcludeFromBanking,
                                                                  .HOWitnessedByUserID,
                                                                  .DepositManagerID,
                                                                  .DepositWitnessID,
                                                                  .BagNo,
                                                                  .DepositWitnessName,
                                                                  .BankingDepositID,
                                                                  transaction)
            End With
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        Return _result
    End Function

    Public Shared Function CreateBankingSlip(ByVal bankingID As Long) As Brinofen.BusinessObjects.BankingSlip
        ' Builds the slip from the report-data reader rather than the banking data. The result is
        ' Nothing when there is no row or an error is swallowed.
        Dim bankingSlip As Brinofen.BusinessObjects.BankingSlip = Nothing
        Try
            ' Only the first row of the report reader becomes the BankingSlip.
            Using reader As IDataReader = Brinofen.Data.ReportDataData.qryMMSReportData_BankingSlip_Reader(bankingID, Nothing)
                If reader.Read Then
                    bankingSlip = New BusinessObjects.BankingSlip(reader, True)
                End If
            End Using
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try
        Return bankingSlip
    End Function

    Public Shared Function UpdateExpectedDeposit(ByVal entityID As Long, ByVal bankingID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ' Returns the update result, or -1 on a swallowed exception. The optional transaction lets
        ' a caller run this update inside its own transaction.
        Dim _result As Integer = -1
        Try
            _result = Brinofen.Data.BankingData.qryMMSBanking_UpdateExpectedDeposit(entityID, bankingID, transaction, 0, False)
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        Return _result
    End Function

    Public Shared Function GetMoniesToBeDeposited_Skims(ByVal entityID As Long, ByVal businessDay As Date, ByVal bankingID As Long) As Decimal
        ' Declared without an initialiser, so a swallowed exception returns 0D.
        Dim result As Decimal
        Try
            ' The entity, business day and banking ID go to the skims procedure, and its Decimal
            ' result is returned as is.
            result = Brinofen.Data.BankingData.qryMxC_GetMoniesToBeDeposited_Skims(entityID, businessDay, bankingID, Nothing, 0, False)
        Catch ex As Exception
            Dim rethrow As Boolean
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            If rethrow Then
                Throw
            End If
        End Try

        Return result
    End Function

End Class
