' Gives shared, stateless access to banking voucher reconciliation data: two queries that build
' lists from a data reader, and several updates or upserts that forward fields to
' BankingVoucherReconData. Every method wraps its data call in the same pattern. It passes any
' exception to the Enterprise Library "Service Policy" and rethrows only when the policy asks for
' it. When the policy swallows an exception, list methods return Nothing and write methods return
' -1, so callers must check for those values.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.Common.Interfaces
Imports Brinofen.Data
Imports System.Data.SqlClient
Imports MMS.Utilities

''' <summary>
''' This class contains all the service functions for BankingVoucherRecon Entities
''' </summary>
Public Class BankingVoucherReconService

    ''' <summary>
    ''' Return a list of BankingVoucherRecon items 
    ''' populated from the data layer  
    ''' </summary>
    Public Shared Function ListByEntityIdAndDate(entityID As Long, transactionDate As Date, bankingCloseId As Integer) As BankingVoucherReconList
        ' Stays Nothing if the query or the list construction throws and the policy does not ask
        ' for a rethrow.
        Dim bankingVoucherReconList As BankingVoucherReconList = Nothing
        Try
            ' The list is built from the reader while it is still open. Leaving the Using block
            ' disposes the reader, even on error.
            Using dataReader As IDataReader = BankingVoucherReconData.qryMMSBankingVoucherRecon_ListByEntityIdAndDate_Reader(entityID, transactionDate, bankingCloseId)
                bankingVoucherReconList = New BankingVoucherReconList(dataReader)
            End Using
        Catch ex As Exception
            ' HandleException returns True when the policy wants the exception rethrown, and a
            ' bare Throw keeps the original stack trace.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return bankingVoucherReconList
    End Function

    ''' <summary>
    ''' Return a list of BankingVoucherReconTotal items 
    ''' populated from the data layer  
    ''' </summary>
    Public Shared Function ListTotalByEntityIdAndDateRange(entityID As Long, fromDate As Date, toDate As Date) As BankingVoucherReconTotalList
        Dim bankingVoucherReconTotalList As BankingVoucherReconTotalList = Nothing
        Try
            Using dataReader As IDataReader = BankingVoucherReconData.qryMMSBankingVoucherRecon_ListTotalByEntityIdAndDateRange_Reader(entityID, fromDate, toDate)
                bankingVoucherReconTotalList = New BankingVoucherReconTotalList(dataReader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return bankingVoucherReconTotalList
    End Function

    ''' <summary>
    ''' Update an existing BankingVoucherRecon item
    ''' </summary>
    Public Shared Function UpdateVoucherRecon(bankingVoucherRecon As BankingVoucherRecon) As Integer
        ' Preset so that -1 is returned when the data call fails and the exception is swallowed.
        ' Otherwise the data layer's result is returned unchanged.
        UpdateVoucherRecon = -1

        Try
            With bankingVoucherRecon
                ' Sends only the amount, collected amount and variance for the row identified by
                ' BankingVoucherReconID.
                UpdateVoucherRecon = BankingVoucherReconData.qryMMSBankingVoucherRecon_Update _
                (.BankingVoucherReconID, .Amount, .AmountCollected,
                 .Variance)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function

    ''' <summary>
    ''' Update an existing BankingVoucherRecon item authorise details
    ''' </summary>
    Public Shared Function UpdateVoucherReconAuthorise(bankingVoucherRecon As BankingVoucherRecon) As Integer
        UpdateVoucherReconAuthorise = -1

        Try
            With bankingVoucherRecon
                ' Sends the same fields as UpdateVoucherRecon, plus the head-office confirming
                ' user and the Collected flag.
                UpdateVoucherReconAuthorise = BankingVoucherReconData.qryMMSBankingVoucherRecon_Update_Authorise _
                (.BankingVoucherReconID, .Amount, .AmountCollected,
                 .Variance, .HOConfirmedByUserID, .Collected)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function

    ''' <summary>
    ''' Update an existing BankingVoucherRecon's collected column to 1 for the relevant banking close id
    ''' </summary>
    Public Shared Function AuthoriseByBankingCloseId(bankingVoucherRecon As BankingVoucherRecon) As Integer
        AuthoriseByBankingCloseId = -1

        Try
            With bankingVoucherRecon
                ' Keys the update on BankingCloseID, not on BankingVoucherReconID. The object's
                ' Amount and Variance are not passed.
                AuthoriseByBankingCloseId = BankingVoucherReconData.qryMMSBankingVoucherRecon_AuthoriseByBankingCloseId(.BankingCloseID, .HOConfirmedByUserID, .Collected, .AmountCollected)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function

    ''' <summary>
    ''' Upserts the collected amount for one store, transaction date and voucher type. It returns
    ''' the data layer's result, or -1 if an exception is swallowed.
    ''' </summary>
    Public Shared Function InsertOrUpdateAmountCollected(storeNumber As String, transactionDate As Date, voucherType As String, amountCollected As Decimal) As Integer
        InsertOrUpdateAmountCollected = -1

        Try
            InsertOrUpdateAmountCollected = BankingVoucherReconData.qryMMSBankingVoucherRecon_InsertOrUpdateAmountCollected(storeNumber, transactionDate, voucherType, amountCollected)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function

    ''' <summary>
    ''' Insert-or-update call keyed by entity, transaction date and banking close ID. Unlike the
    ''' other writes it passes no amount, so the stored values come from the data layer.
    ''' </summary>
    Public Shared Function InsertOrUpdateAmountDeposit(entityID As Long, transactionDate As Date, bankingCloseID As Long) As Integer
        InsertOrUpdateAmountDeposit = -1

        Try
            InsertOrUpdateAmountDeposit = BankingVoucherReconData.qryMMSBankingVoucherRecon_InsertOrUpdateAmountDeposit(entityID, transactionDate, bankingCloseID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function

End Class
