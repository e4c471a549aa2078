Imports Brinofen.Data.BankingDepositData
Imports Brinofen.BusinessObjects
''' <summary>
''' Service layer for banking deposits. Each method runs exceptions through "Service Policy". When
''' the policy does not rethrow, integer methods return -1 and DataSet or list methods return
''' Nothing.
''' </summary>
Public Class BankingDepositService

    ''' <summary>
    ''' Inserts one deposit bag for a banking close. Pass a transaction to make the insert part of
    ''' the caller's unit of work. Returns -1 when an exception was handled.
    ''' </summary>
    Public Shared Function Insert(ByVal bankingID As Int64, _
                           ByVal transactionDate As Date, _
                           ByVal bagNo As String, _
                           ByVal amountDeposit As Decimal, _
                           ByVal autoBillAmount As Decimal, _
                           ByVal manualCashAmount As Decimal, _
                           ByVal manualCheckAmount As Decimal, _
                           ByVal excludeFromBanking As Boolean, _
                           ByVal managerUserID As Int64, _
                           ByVal witnessUserID As Int64, _
                           ByVal depositWitnessName As String, _
                           ByVal bankingDepositID As Int64, _
                           Optional ByVal transaction As System.Data.SqlClient.SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            ' This method always sends zero for this value; callers cannot set it.
            Dim validCashDiffPerformedOnBankingDepositIDs As Decimal = 0
            'we call the data layer directly because it is faster for this operation (no data conversion to business objects occur)
            result = qryRENVATECBankingDeposit_Insert(bankingID, _
                                                        transactionDate, _
                                                        bagNo, _
                                                        amountDeposit, _
                                                        autoBillAmount, _
                                                        manualCashAmount, _
                                                        manualCheckAmount, _
                                                        validCashDiffPerformedOnBankingDepositIDs, _
                                                        excludeFromBanking, _
                                                        managerUserID, _
                                                        witnessUserID, _
                                                        depositWitnessName, _
                                                        False, _
                                                         bankingDepositID, _
                                                        transaction)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function


    ''' <summary>
    ''' SAme as Update only it will update only a limited number of columns required by the offline cashup
    ''' </summary>
    Public Shared Function UpdateForOfflineCashup(ByVal bankingDeposit As BusinessObjects.BankingDeposit, ByVal transaction As SqlClient.SqlTransaction) As Integer
        Dim result As Integer = -1
        Try
            'IMPORTANT
            'we call the data layer directly because it is faster for this operation (no data conversion to business objects occur)
            With bankingDeposit
                result = qryRENVATECBankingDeposit_UpdateForOffline(.BankingDepositID, _
                                                        .BankingID, _
                                                        .TransactionDate, _
                                                        .BagNo, _
                                                        .AmountDeposit, _
                                                        .Collected, _
                                                        .AmountCollected, _
                                                        .Variance, _
                                                        .HOConfirmedByUserID, _
                                                        .HOWitnessedByUserID, _
                                                        .DateAuthorised, _
                                                        .Lost, _
                                                        .ReceiptNo, _
                                                        transaction, _
                                                        0, _
                                                        False)
            End With

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Returns a list of valid Banking Deposits for the Banking Close
    ''' </summary>
    Public Shared Function ListByBankingID(ByVal bankingID As Int64) As DataSet
        Dim result As DataSet = Nothing
        Try
            'IMPORTANT
            'we call the data layer directly because it is faster for this operation (no data conversion to business objects occur)
            result = qryRENVATECBankingDeposit_ListByBankingID(bankingID, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' This check comes after the Try, so a handled exception, which leaves result as Nothing,
        ' also returns Nothing. Callers get either a DataSet that passed DataSetValid or Nothing.
        If ServicesUtility.DataSetValid(result) Then
            Return result
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Records the amount collected, the variance, the comment and the alternate bag number for one
    ''' deposit. UpdateCashRecon_Authorise also writes the collected, lost, authorisation date,
    ''' receipt, confirming user and witness fields.
    ''' </summary>
    Public Shared Function UpdateCashRecon(ByVal bankingDepositID As Int64, _
                                           ByVal amountCollected As Decimal, _
                                           ByVal variance As Decimal, _
                                           ByVal comment As String, _
                                           ByVal bankingID As Int64, _
                                           ByVal alternateBagNo As String) As Integer
        Dim result As Integer = -1
        Try
            'IMPORTANT
            'we call the data layer directly because it is faster for this operation (no data conversion to business objects occur)
            result = qryRENVATECBankingDeposit_Update(bankingDepositID, amountCollected, variance, comment, bankingID, alternateBagNo, Nothing, 0, False)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function UpdateCashRecon_Authorise(ByVal bankingDepositID As Int64, _
                                       ByVal amountCollected As Decimal, _
                                       ByVal variance As Decimal, _
                                       ByVal comment As String, _
                                       ByVal collected As Boolean, _
                                       ByVal lost As Boolean, _
                                       ByVal dateAuthorised As Date, _
                                       ByVal RcptNo As String, _
                                       ByVal hOConfirmedByUserID As Int64, _
                                       ByVal bankingID As Int64, _
                                       ByVal WitnessUserID As Int64, _
                                       ByVal alternateBagNo As String) As Integer
        Dim result As Integer = -1
        Try
            'IMPORTANT
            'we call the data layer directly because it is faster for this operation (no data conversion to business objects occur)
            result = qryRENVATECBankingDeposit_Update_Authorise(bankingDepositID, amountCollected, variance, comment, collected, lost, dateAuthorised, RcptNo, hOConfirmedByUserID, bankingID, WitnessUserID, alternateBagNo, Nothing, 0, False)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Returns a list of valid Banking Deposits
    ''' </summary>
    Public Shared Function BankingDeposit_GetForWebService(ByVal entityID As Int64, _
                                                            ByVal businessDate As Date) As DataSet
        Dim result As DataSet = Nothing
        Try
            'IMPORTANT
            'we call the data layer directly because it is faster for this operation (no data conversion to business objects occur)
            result = qryRENVATECBankingDeposit_GetForWebService(entityID, businessDate, "BankingDeposit", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If ServicesUtility.DataSetValid(result) Then
            Return result
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Returns a list of valid Banking Deposits
    ''' </summary>
    Public Shared Function ListByEntityIdAndDateRange(ByVal entityID As Int64, _
                                                                ByVal fromDate As Date, _
                                                                ByVal toDate As Date) As DataSet
        Dim result As DataSet = Nothing
        Try
            'IMPORTANT
            'we call the data layer directly because it is faster for this operation (no data conversion to business objects occur)
            result = qryRENVATECBankingDeposit_ListByEntityIdAndDateRange(entityID, fromDate, toDate, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If ServicesUtility.DataSetValid(result) Then
            Return result
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' This overload keeps the summary rows.
    ''' </summary>
    Public Shared Function ListUnconfirmedByEntityId(ByVal entityID As Int64, _
                                                    ByVal fromDate As Date, _
                                                    ByVal toDate As Date) As DataSet
        Return ListUnconfirmedByEntityId(entityID, fromDate, toDate, True)
    End Function

    Public Shared Function ListUnconfirmedByEntityId(ByVal entityID As Int64, _
                                                         ByVal fromDate As Date, _
                                                         ByVal toDate As Date, _
                                                         ByVal includeSummary As Boolean) As DataSet
        Dim result As DataSet = Nothing
        Try
            'we call the data layer directly because it is faster for this operation (no data conversion to business objects occur)

            result = qryRENVATECBankingDeposit_ListUnconfirmedByEntityId(entityID, _
                                                                fromDate, _
                                                                toDate, _
                                                                "table0", _
                                                                Nothing, _
                                                                Nothing, _
                                                                0, _
                                                                False)

            ' Summary rows carry BankingDepositID -1. They are removed only when the caller asked
            ' to leave them out and the query returned rows.
            If ServicesUtility.DataSetHasRows(result) AndAlso Not includeSummary Then
                Dim tempDataRow As DataRow()
                'Need to delete from the dataset instead of updating the table because otherwise
                'it is difficult in creating of a CSV as currently (see function qryRENVATECBankingDeposit_ListUnconfirmedByEntityId_toCSV)
                'so line items are written out from a dataset not a datatable
                tempDataRow = result.Tables(0).Select("[BankingDepositID]=-1")
                Dim i As Integer
                For i = 0 To tempDataRow.Length - 1
                    tempDataRow(i).Delete()
                Next
                ' AcceptChanges drops the rows marked Deleted. Without it they stay in the table
                ' in the Deleted state, and reading their fields throws when the set is written
                ' out.
                result.Tables(0).AcceptChanges()
            End If
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If ServicesUtility.DataSetValid(result) Then
            Return result
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Matches the deposit by store number, transaction date and bag number rather than by its ID.
    ''' </summary>
    Public Shared Function UpdateAmountCollected(ByVal storeNumber As String, _
                                        ByVal transactionDate As Date, _
                                        ByVal bagNo As String, _
                                        ByVal amountCollected As Decimal) As Integer
        Dim result As Integer = -1
        Try
            'IMPORTANT
            'we call the data layer directly because it is faster for this operation (no data conversion to business objects occur)
            result = qryRENVATECBankingDeposit_UpdateAmountCollected(storeNumber, _
                                        transactionDate, _
                                        bagNo, _
                                        amountCollected, _
                                        Nothing, _
                                        0, _
                                        False)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' The bag numbers arrive as one string separated by delimiter and are passed to the query
    ''' without being split here.
    ''' </summary>
    Public Shared Function GetInvalidBagNo(ByVal bagNoList As String, ByVal delimiter As String) As DataSet
        Dim result As DataSet = Nothing
        Try
            'we call the data layer directly because it is faster for this operation (no data conversion to business objects occur)
            result = qryRENVATECBankingDeposit_GetInvalidBagNo(bagNoList, delimiter, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If ServicesUtility.DataSetValid(result) Then
            Return result
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Check banking deposit exists with bagno specified
    ''' </summary>
    Public Shared Function CheckBankingDepositExists(ByVal storeNumber As String, ByVal transactionDate As Date, ByVal bagNo As String, ByRef result As Short) As Integer
        Dim status As Integer = -1
        Try
            'IMPORTANT
            'we call the data layer directly because it is faster for this operation (no data conversion to business objects occur)

            status = qryRENVATECBankingDeposit_CheckBankingDepositExists(storeNumber, transactionDate, bagNo, result)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return status
    End Function

    Public Shared Function ListByEntityIDDate(ByVal entityID As Int64, ByVal businessDay As Date) As BankingDepositList
        Dim bankingDepositlist As BankingDepositList = Nothing
        Try
            'IMPORTANT
            'we call the data layer directly because it is faster for this operation (no data conversion to business objects occur)

            Using dr As IDataReader = qryRENVATECBankingDeposit_ListByEntityIDDate_Reader(entityID, businessDay, Nothing)
                ' The reader is closed when the Using block ends, so BankingDepositList has to
                ' read every row inside its constructor. The same applies to the other
                ' reader-based lists below.
                bankingDepositlist = New BankingDepositList(dr)
            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return bankingDepositlist
    End Function

    Public Shared Function ListBankingDepositByBankingID(ByVal bankingID As Int64) As BankingDepositList
        Dim bankingDepositList As BankingDepositList = Nothing
        Try
            'IMPORTANT
            'we call the data layer directly because it is faster for this operation (no data conversion to business objects occur)
            Using dr As IDataReader = qryRENVATECBankingDeposit_ListByBankingID_Reader(bankingID, Nothing)
                bankingDepositList = New BankingDepositList(dr)
            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return bankingDepositList
    End Function

    Public Shared Function ListAchDetailsByEntityIdBusinessDay(ByVal entityId As Int64, ByVal businessDay As Date) As BankingDepositAchList
        Dim bankingAchDetailsList As BankingDepositAchList = Nothing
        Try
            Using dr As IDataReader = qryRENVATECListAchDetailsByEntityIdBusinessDay_Reader(entityId, businessDay, Nothing)
                ' BankingDepositAchList is built before the Using block closes the reader. Nothing
                ' is returned when the query fails and the policy swallows the error.
                bankingAchDetailsList = New BankingDepositAchList(dr)
            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return bankingAchDetailsList
    End Function

    ''' <summary>
    ''' Updates a deposit in place by its ID, using the same fields Insert takes apart from
    ''' bankingID. Pass a transaction to join the caller's unit of work.
    ''' </summary>
    Public Shared Function UpdateBankingDeposit(ByVal bankingDepositID As Int64, _
ByVal transactionDate As Date, _
ByVal bagNo As String, _
ByVal amountDeposit As Decimal, _
ByVal autoBillAmount As Decimal, _
ByVal manualCashAmount As Decimal, _
ByVal manualCheckAmount As Decimal, _
ByVal excludeFromBanking As Boolean, _
ByVal managerUserID As Int64, _
ByVal witnessUserID As Int64, _
ByVal depositWitnessName As String, _
Optional ByVal transaction As System.Data.SqlClient.SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try

            result = qryRENVATECBankingDeposit_UpdateBankingDeposit(bankingDepositID, _
                                                        transactionDate, _
                                                        bagNo, _
                                                        amountDeposit, _
                                                        autoBillAmount, _
                                                        manualCashAmount, _
                                                        manualCheckAmount, _
                                                        excludeFromBanking, _
                                                        managerUserID, _
                                                        witnessUserID, _
                                                        depositWitnessName, _
                                                        transaction, _
                                                        0, _
                                                        False)


        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

End Class
