Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Data
Imports Brinofen.Data.TransactionControlInfoData
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports System.Data.SqlClient
Imports System.Data
''' <summary>
''' Shared-only service. Each method wraps one data-layer query and sends any exception through the
''' "Service Policy" exception policy. It rethrows only when that policy asks for it. When the
''' policy swallows the error, the method falls through and returns its default: False, 0, -1-based
''' failure, or Nothing.
''' </summary>
Public Class TransactionControlInfoService

#Region "Constructor Logic"

#End Region

#Region "Declarations"

#End Region

#Region "Constants"

#End Region

#Region "Properties"

#End Region

#Region "Methods"

    ''' <returns>true if successful, false otherwise</returns>
    ''' <remarks>Used by checkout process</remarks>
    Public Overloads Shared Function Insert(ByVal transactionControlInfo As TransactionControlInfo, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
        
        Dim data As DataSet = Nothing
        Try
            With transactionControlInfo
                ' All fields go in one insert. Passing the caller's SqlTransaction makes this
                ' insert commit or roll back with the rest of the checkout work. Without one, the
                ' insert stands on its own.
                data = qryRENVATECTransactionControlInfo_Insert_POS(.ControlInfoID, .EntityID, .EntityTypeID, .OwnerEntityID, _
                                                           .FiscalYear, .StartDate, .EndDate, .PeriodNo, .TransactionDate, .RegisterNumber, _
                                                           .ClerkName, .ControlInfoAmount, .ControlInfoCount, .PolledDataID, .POSTransactionID, .OtherInfo1, .CurrentDayNumber, .CurrentShiftNumber, .OtherInfo2, .OtherInfo3, .SystemTransactionID, .BusinessDay, .ClerkID, transaction:=transaction)
            End With
        Catch ex As Exception
            ' HandleException returns True when the policy wants the exception rethrown, and Throw
            ' keeps the original stack trace. When it returns False, data stays Nothing and the
            ' method goes on to report failure instead of throwing.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Dim row As DataRow = ServicesUtility.GetFirstRow(data)
        If row Is Nothing Then Return False

        ' The first column of the first row is read as the new TransactionControlInfoID. A missing
        ' row or a value of zero or less counts as failure.
        Dim tempID As Long = MxDataUtility.LongValue(row(0), 0)
        If tempID <= 0 Then
            Return False
        Else
            ' The ID is written back to the object only on success. On failure it keeps whatever
            ' value it had, so callers must test the return value before trusting the ID.
            transactionControlInfo.TransactionControlInfoID = tempID
            Return True
        End If

    End Function

    ''' <summary>
    ''' Simply updates amounts and counts.
    ''' </summary>
    ''' <returns>true if successful, false otherwise</returns>
    ''' <remarks>Used by checkout process</remarks>
    Public Overloads Shared Function Update(ByVal transactionControlInfo As TransactionControlInfo, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
        ' -1 means the query never returned. If the policy swallows an error, the value stays -1
        ' and the method returns False.
        Dim affectedRows As Integer = -1
        Try
            With transactionControlInfo
                ' Only the amount, the count and the three OtherInfo fields are sent. Changes to
                ' any other property of the object are not saved by this call.
                affectedRows = qryRENVATECTransactionControlInfo_Update_POS(.TransactionControlInfoID, .ControlInfoAmount, .ControlInfoCount, .OtherInfo1, .OtherInfo2, .OtherInfo3, transaction:=transaction)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' Zero rows means no record has this TransactionControlInfoID. That case returns False,
        ' the same as an error.
        If affectedRows <= 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Delete a row from RENVATECTransactionControlInfo
    ''' </summary>
    ''' <returns>true if successful, false otherwise</returns>
    ''' <remarks>Used by undo checkout process</remarks>
    Public Overloads Shared Function Delete(ByVal transactionControlInfoID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
        Dim affectedRows As Integer = -1
        Try
            ' Deleting an ID that does not exist affects no rows and returns False rather than
            ' throwing.
            affectedRows = qryRENVATECTransactionControlInfo_Delete(transactionControlInfoID, transaction:=transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If affectedRows <= 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' List the RENVATECTransactionControlInfoRowsJoinedToBMOAndPP for a specific transactionID
    ''' </summary>
    ''' <param name="systemTransactionID">Transaction ID to list Control info</param>
    ''' <returns>List of transaction control info filtered by the transaction</returns>
    ''' <remarks>Data reader allows us to bypass caching and keep everything lite and fast </remarks>
    Public Overloads Shared Function GetByTransactionID(ByVal systemTransactionID As Long) As TransactionControlInfoList
        Dim result As TransactionControlInfoList = Nothing
        Try
            ' The list is built inside the Using block because the reader is disposed when the
            ' block ends. The list constructor must read everything it needs before then. If the
            ' error is swallowed, Nothing is returned, not an empty list.
            Using reader As IDataReader = qryRENVATECTransactionControlInfo_GetByTransactionID_Reader(systemTransactionID)
                result = New TransactionControlInfoList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' List the RENVATECTransactionControlInfo joined to BMOAndPP rows by entity, date and clerk.  Excludes NonMonPosIn rows
    ''' </summary>
    ''' <param name="entityID">EntityID to list</param>
    ''' <param name="startDate">Start Date, usually business date</param>
    ''' <param name="endDate">End date (required) </param>
    ''' <param name="clerkName">clerkName</param>
    ''' <returns>List of transaction control info</returns>
    ''' <remarks>Data reader allows us to bypass caching and keep everything lite and fast </remarks>
    Public Overloads Shared Function GetForDeletionsAndReductions(ByVal EntityID As Long, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal clerkName As String) As TransactionControlInfoList
        Dim result As TransactionControlInfoList = Nothing
        Try
            ' The same reader and disposal rule applies here. The filter arguments go to the query
            ' unchanged, and nothing checks that startDate is before endDate.
            Using reader As IDataReader = qryRENVATECTransactionControlInfo_GetForDeletionsAndReductions_Reader(EntityID, startDate, endDate, clerkName)
                result = New TransactionControlInfoList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

#Region "Checkout Methods - DO NOT CALL FROM POS"

    ''' <summary>
    ''' This method should ONLY be called from Checkout (deprecated/legacy processes)
    ''' POS should only call Insert(), Update(), and Delete().
    ''' </summary>
    ''' <remarks>Insert information into the RENVATECTransactionControlInfo table</remarks>
    Public Overloads Shared Function InsertPOS(ByVal controlInfoID As Long, _
                                            ByVal entityID As Long, ByVal entityTypeID As Long, ByVal ownerEntityID As Long, _
                                            ByVal fiscalYear As String, ByVal startDate As DateTime, ByVal endDate As DateTime, _
                                            ByVal periodNo As Integer, ByVal transactionDate As DateTime, ByVal registerNumber As Integer, _
                                            ByVal clerkName As String, ByVal controlInfoAmount As Decimal, ByVal controlInfoCount As Double, _
                                            ByVal polledDataID As Long, ByVal posTransactionID As Long, ByVal otherInfo1 As String, _
                                            ByVal currentDayNumber As Long, ByVal currentShiftNumber As Long, ByVal otherInfo2 As String, ByVal otherInfo3 As String, ByVal systemTransactionID As Long, _
                                            ByVal businessDay As DateTime, ByVal clerkID As Integer, _
                                            Optional ByVal transaction As SqlTransaction = Nothing) As Long
        Dim data As DataSet = Nothing
        Try
            ' This is the same insert as Insert, for callers that pass fields one by one. Failure
            ' comes back as 0 instead of False, so 0 is never a real returned ID.
            data = qryRENVATECTransactionControlInfo_Insert_POS(controlInfoID, entityID, entityTypeID, ownerEntityID, _
                                                           fiscalYear, startDate, endDate, periodNo, transactionDate, registerNumber, _
                                                           clerkName, controlInfoAmount, controlInfoCount, polledDataID, posTransactionID, otherInfo1, currentDayNumber, currentShiftNumber, otherInfo2, otherInfo3, systemTransactionID, businessDay, clerkID, transaction:=transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Dim row As DataRow = ServicesUtility.GetFirstRow(data)
        If row Is Nothing Then Return 0

        Dim tempID As Long = MxDataUtility.LongValue(row(0), 0)
        If tempID <= 0 Then
            Return 0
        Else
            Return tempID
        End If

    End Function

    ''' <summary>
    ''' Select other unpaid transactions from the unpaid transactions table for a specific system transaction and entity
    ''' </summary>
    ''' <param name="entityID">EntityID to list</param>
    ''' <param name="currentDate">Current Date, ideally PostDate, or systemdate</param>
    ''' <returns>Dataset from procedure</returns>
    ''' <remarks>This method should ONLY be called from Checkout (deprecated/legacy processes)</remarks>
    Public Shared Function listOtherUnPaid(ByVal entityID As Long, ByVal currentDate As Date) As DataSet
        Dim data As DataSet = Nothing
        Try
            data = qryRENVATECTransactionControlInfo_ListOtherUnPaid(entityID, currentDate)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' A DataSet that fails DataSetValid is turned into Nothing. Every List method in this
        ' region follows that rule, so callers must check for Nothing before reading tables.
        If (ServicesUtility.DataSetValid(data)) Then
            Return data
        End If
        Return Nothing

    End Function

    ''' <summary>
    ''' Select Control Info records for change in the department change flow, only reachable via Close the Books sequence
    ''' </summary>
    ''' <param name="entityID">EntityID to list</param>
    ''' <param name="transactionDate">Transaction Date, spoofed business date for change</param>
    ''' <remarks>Used to test if the user made a change in departments</remarks>
    Public Shared Function ListByDayForCashup(ByVal entityID As Long, ByVal transactionDate As DateTime) As DataSet
        Dim data As DataSet = Nothing
        Try
            data = qryRENVATECTransactionControlInfo_ListByDayForCashup(entityID, transactionDate)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(data) Then Return data
        Return Nothing

    End Function

    ''' <summary>
    ''' Select Control Info records for the change clerk flow, only reachable via Close the Books sequence
    ''' </summary>
    ''' <param name="entityID">EntityID to list</param>
    ''' <param name="transactionDate">Transaction Date, spoofed business date for change</param>
    ''' <param name="clerkName">Clerk name of the clerk logging in to close books</param>
    ''' <remarks>Used to test if the clerk is making a change within the Close the Books workflow</remarks>
    Public Shared Function ListByClerkNameForCashup(ByVal entityID As Long, ByVal transactionDate As DateTime, ByVal clerkName As String) As DataSet
        Dim data As DataSet = Nothing
        Try
            data = qryRENVATECTransactionControlInfo_ListByClerkNameForCashup(entityID, transactionDate, clerkName)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(data) Then Return data
        Return Nothing

    End Function

    ''' <summary>
    ''' Select Control Info records filtered by entity, open date, close date and clerk name
    ''' </summary>
    ''' <remarks>Used to test if the clerk is making a change</remarks>
    Public Shared Function ListAlternateByClerkNameForCashup(ByVal financialType As Short, ByVal entityId As Long, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal clerkName As String, _
                                                          ByVal clerkId As Integer, ByVal businessDay As DateTime, ByVal shiftNumber As Long, ByVal byShift As Boolean) As DataSet

        Dim data As DataSet = Nothing
        Try
            ' All nine filters go to the query unchanged. shiftNumber and byShift are not checked
            ' against each other here.
            data = qryRENVATECTransactionControlInfo_ListAltByClerkNameForCashup(financialType, entityId, startDate, endDate, clerkName, clerkId, businessDay, shiftNumber, byShift)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(data) Then Return data
        Return Nothing
    End Function

    ''' <summary>
    ''' Select Control Info records filtered by entity, open date, close date and register number
    ''' </summary>
    ''' <returns>DataSet</returns>
    Public Shared Function ListAlternateByRegisterNumberForCashup(ByVal financialTypeEnum As Short, ByVal entityId As Long, ByVal openDate As Date, ByVal closeDate As Date, ByVal registerNumber As Integer) As DataSet
        Dim data As DataSet = Nothing
        Try
            data = qryRENVATECTransactionControlInfo_ListAltByRegisterNumberForCashup(financialTypeEnum, entityId, openDate, closeDate, registerNumber)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(data) Then Return data
        Return Nothing

    End Function

    ''' <summary>
    ''' SBR02.08.06.02 Select Control Info records for the Change Register Flow, only reachable via Close the Books sequence
    ''' </summary>
    ''' <param name="entityID">EntityID to list</param>
    ''' <param name="transactionDate">Transaction Date, spoofed business date for change</param>
    ''' <param name="registerNumber">Selected register</param>
    Public Shared Function ListByRegisterNumberForCashup(ByVal entityID As Long, ByVal transactionDate As DateTime, ByVal registerNumber As Integer, Optional useBusinessDayLogic As Boolean = False) As DataSet
        Dim data As DataSet = Nothing
        Try
            ' useBusinessDayLogic is False when omitted, and it is only forwarded to the query.
            data = qryRENVATECTransactionControlInfo_ListByRegisterNumberForCashup(entityID, transactionDate, registerNumber, useBusinessDayLogic)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(data) Then Return data
        Return Nothing

    End Function

    ''' <summary>
    ''' Select Transactions from the RENVATECTransactionControlInfo table for a specific transaction cash deposit
    ''' </summary>
    ''' <param name="transactionCashDepositID">Filter rows attributed to the transaction cash deposit</param>
    ''' <returns>Dataset from procedure</returns>
    ''' <remarks>This logic should ONLY be called from the Close the Books workflow.</remarks>
    Public Shared Function ListByTransactionCashDepositID(ByVal transactionCashDepositID As Long) As DataSet
        Dim data As DataSet = Nothing
        Try
            data = qryRENVATECTransactionControlInfo_ListByTransactionCashDepositID(transactionCashDepositID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(data) Then Return data
        Return Nothing
    End Function

#End Region

#Region "Reporting Methods"

    Public Shared Function GetFloatFromControlInfo(ByVal entityId As Long, ByVal openDate As Date, ByVal closeDate As Date, ByVal clerkName As String) As Double
        ' Starts at 0, so a swallowed exception returns a float of 0. Callers cannot tell that
        ' apart from a real zero float.
        Dim amount As Double
        Try
            ' An error from the query and an error from the CDbl conversion of its scalar both
            ' reach the same catch.
            amount = CDbl(qryRENVATECTransactionControlInfo_GetFloat_Scalar(entityId, openDate, closeDate, clerkName))
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return amount
    End Function

    Public Shared Function GetSumOfControlInfoByPeriodAndControlInfo(ByVal entityId As Long, ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal controlInfo As String) As Decimal
        ' The same rule as the float applies: a swallowed exception returns 0. The scalar is
        ' converted to Decimal on assignment.
        Dim value As Decimal
        Try
            value = qryRENVATECTransactionControlInfo_GetSumAmountByPeriodAndControlInfo_Scalar(entityId, fiscalYear, periodNo, controlInfo)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return value
    End Function

#End Region

#Region "Business Logic"

    ''' <summary>
    '''	This method will take in the entityID, businessDay (or transactionDate) and controlInfo.  It is used by the CloseThebooks sequence
    ''' to determine if the deposit was previously saved for this entity for this day.  The CloseTheBooks sequence should load all values
    ''' from this business object instead of deleting the previous records and re-adding them, when a user chooses to 'continue' the close
    ''' the books process after they exit the process using the 'save for later' button.
    ''' </summary>
    ''' <param name="entityID">entityID to match a record on</param>
    ''' <param name="businessDay">BusinessDay / transactionDate to match a record on</param>
    ''' <param name="controlInfo">controlInfo to pull.  Used by the CloseTheBooks process to determine if the cash Deposit information
	''' (noted by the text 'CashDeposit') was previously saved</param>
    ''' <returns>A List of TranactionControlInfos for the given businessDay, entityID and controlInfo</returns>
    Public Overloads Shared Function ListByEntityDateControlInfo(ByVal entityID As Long, ByVal businessDay As DateTime, ByVal controlInfo As String) As TransactionControlInfoList
        Dim result As TransactionControlInfoList = Nothing
        Try
            ' A result that is not Nothing comes from a completed read. Nothing comes back only
            ' when the read failed and the policy swallowed the error.
            Using reader As IDataReader = qryRENVATECTransactionControlInfo_ListByEntityDateControlInfo_Reader(entityID, businessDay, controlInfo)
                result = New TransactionControlInfoList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    '''	This method will take in the entityID and datetime range, used by the CloseThebooks sequence for Undeposited Cash Day
    ''' </summary>
    ''' <param name="entityID">entityID to match a record on</param>
    ''' <param name="startDate">startDate to match a record on</param>
    ''' <param name="endDate">endDate to match a record on</param>
    ''' <returns>A List of TranactionControlInfos for the given parameters</returns>
    Public Overloads Shared Function ListByEntityControlInfoDateRange(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date) As TransactionControlInfoList
        Dim result As TransactionControlInfoList = Nothing
        Try
            ' The reader and disposal rule is the same as in GetByTransactionID. The date range is
            ' passed as given, with no ordering check.
            Using reader As IDataReader = qryRENVATECTransactionControlInfo_ListByEntityControlInfoDateRange_Reader(entityID, startDate, endDate)
                result = New TransactionControlInfoList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

#End Region

#End Region

End Class
