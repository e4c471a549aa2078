' Wraps the BankingPettyCashReconData queries for petty cash reconciliation rows: it reads them by
' entity and date, by entity and date range, or by ID, and it inserts reconciled entries, updates
' collected amounts and deletes by ID. Each method makes one data-layer call. Read calls pass
' Nothing as the last argument, and write calls pass Nothing, 0 and False. Any exception goes to
' the "Service Policy" exception policy and is rethrown only if the policy returns True. If the
' policy absorbs the error, reads return Nothing and writes return -1. The shared methods keep no
' state between calls.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Messaging
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Services.Interfaces
Imports Brinofen.Data
Imports Brinofen.Data.Core.Interfaces
Imports Brinofen.Core.Services.Interfaces
Imports Brinofen.Forecasting.BusinessObjects
Imports Brinofen.Services.Loyalty.Interfaces
Imports Brinofen.Common.Interfaces
Imports System.Security.Cryptography
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class BankingPettyCashReconService

#Region "Get Functions"

    ''' <summary>
    ''' Get all banking petty cash reconciliation
    ''' </summary>
    Public Shared Function GetByEntityDate(ByVal entityID As Long, ByVal transactionDate As Date) As BankingPettyCashReconList
        Dim bankingPettyCashRecons As BankingPettyCashReconList = Nothing
        Try
            ' The list is built from the reader inside the Using block, so the reader is disposed
            ' even if building the list throws.
            Using dataReader As IDataReader = BankingPettyCashReconData.qryMMSBankingPettyCashRecon_GetByEntityDate_Reader(entityID, transactionDate, Nothing)
                bankingPettyCashRecons = New BankingPettyCashReconList(dataReader, True)
            End Using
        Catch ex As Exception
            ' Throw with no argument keeps the original stack trace. If the policy absorbs the
            ' error, the method returns Nothing, not an empty list, so callers must check for
            ' Nothing.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return bankingPettyCashRecons
    End Function

    ''' <summary>
    ''' Get all banking petty cash reconciliation
    ''' </summary>
    Public Shared Function GetByEntityDateRange(ByVal entityID As Long, ByVal fromDate As Date, ByVal toDate As Date) As BankingPettyCashReconList

        Dim bankingPettyCashRecons As BankingPettyCashReconList = Nothing

        Try
            ' Both dates go to the query as given, with no check that fromDate is on or before
            ' toDate.
            Using dataReader As IDataReader = BankingPettyCashReconData.qryMMSBankingPettyCashRecon_GetByEntityDateRange_Reader(entityID, fromDate, toDate, Nothing)
                bankingPettyCashRecons = New BankingPettyCashReconList(dataReader, True)
            End Using
        Catch ex As Exception
            ' As in GetByEntityDate, an absorbed exception leaves the result as Nothing.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return bankingPettyCashRecons
    End Function

    ''' <summary>
    ''' Gets the banking petty cash reconciliation with the given BankingPettyCashReconID
    ''' </summary>
    Public Shared Function GetBankingPettyCashReconByID(ByVal bankingPettyCashReconID As Long) As BankingPettyCashRecon
        Dim bankingPettyCashRecon As BankingPettyCashRecon = Nothing

        Try
            Using dataReader As IDataReader = BankingPettyCashReconData.qryMMSBankingPettyCashRecon_GetByID_Reader(bankingPettyCashReconID, Nothing)
                ' Only the first row is read. If the query returns no rows, the result stays
                ' Nothing, and any rows after the first are ignored.
                If dataReader.Read() Then
                    bankingPettyCashRecon = New BankingPettyCashRecon(dataReader, True)
                End If
            End Using
        Catch ex As Exception
            ' An absorbed exception also returns Nothing, so a caller cannot tell a failed lookup
            ' from a missing ID.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return bankingPettyCashRecon
    End Function

#End Region

#Region "Insert Functions"

    ''' <summary>
    ''' Inserts Reconciled Petty Cash transactions
    ''' </summary>
    ''' <param name="bankingPettyCashRecon">BankingPettyCashRecon</param>
    Public Shared Function InsertReconPettyCash(ByVal bankingPettyCashRecon As BankingPettyCashRecon) As Integer
        ' -1 is what the caller gets when the exception policy absorbs a failure.
        Dim iRet As Integer = -1
        Try
            ' If bankingPettyCashRecon is Nothing, reading its members throws inside the Try, and
            ' the exception policy handles it.
            With bankingPettyCashRecon
                iRet = BankingPettyCashReconData.qryMMSBankingPettyCashRecon_InsertReconPettyCash( _
                .EntityID, _
                .TransactionDate, _
                .BankingCloseID, _
                .ReconGLAccountNumber, _
                .ReconInvoiceNumber, _
                .ReconRegisterId, _
                .ReconClerkIDName, _
                .ReconComments, _
                .AmountDeposit, _
                .Taxable, _
                .GST, _
                Nothing, _
                0, _
                False)
            End With
        Catch ex As Exception
            ' If the exception is absorbed here, the insert result stays -1.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return iRet
    End Function

#End Region

#Region "Update Functions"

    ''' <summary>
    ''' Updates Actual Amount for Petty Cash Payment Transactions
    ''' </summary>
    ''' <param name="bankingPettyCashRecon">BankingPettyCashRecon</param>
    ''' <remarks>Only used for updating of Petty Cash Payment Transactions from Recon</remarks>
    Public Shared Function UpdateAmountCollected(ByVal bankingPettyCashRecon As BankingPettyCashRecon) As Integer
        Dim iRet As Integer = -1
        Try
            With bankingPettyCashRecon

                'Is HOClerk Auth required on update
                Dim lHoClerkAuth As Boolean = (CustomisationService.GetCustomisation(MxCustomisation.CustomisationFunction.ClubToHO_PettyCashCollected_Update_HOClerkAuth, .EntityID, Nothing) = 1)

                ' lHoClerkAuth is True only when the entity's customisation value is exactly 1;
                ' any other value, such as 0 or 2, turns it off. It is looked up again on every
                ' call, using the record's own EntityID, before the update runs.
                iRet = BankingPettyCashReconData.qryMMSBankingPettyCashRecon_UpdateAmountCollected( _
                .BankingPettyCashReconID, _
                .BankingCloseID, _
                .ReconGLAccountNumber, _
                .Taxable, _
                .GST, _
                .AmountCollected, _
                .GSTCollected, _
                .UpdateAuthorise, _
                .Collected, _
                .HOConfirmedByUserID, _
                lHoClerkAuth, _
                Nothing, _
                0, _
                False)
            End With
        Catch ex As Exception
            ' Failures are handled the same way as in the insert, so an absorbed exception returns
            ' -1.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return iRet
    End Function

#End Region

#Region "Delete Functions"

    ''' <summary>
    ''' Delete the BankingPettyCashRecon object from the database
    ''' </summary>
    Public Shared Function Delete(ByVal bankingPettyCashRecon As BankingPettyCashRecon) As Integer
        Dim iRet As Integer = -1

        Try
            ' Only BankingPettyCashReconID is read from the object; its other fields have no
            ' effect on the delete.
            iRet = BankingPettyCashReconData.qryMMSBankingPettyCashRecon_Delete(bankingPettyCashRecon.BankingPettyCashReconID, Nothing, 0, False)
        Catch ex As Exception
            ' If the policy absorbs the exception, Delete returns -1.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return iRet
    End Function

#End Region
End Class
