' Static methods that pass BankingEftposRecon values to stored-query calls and wrap the rows they
' return. The two list methods turn a data reader into a list object. The update and insert
' methods hand either selected properties of a BankingEftposRecon or plain values to a query and
' return its integer result. Every method sends exceptions through the "Service Policy" exception
' policy. When that policy does not ask for a rethrow, the failure is swallowed and the caller
' gets the starting value: Nothing for lists, -1 for integer methods. No state is shared, so the
' methods can be called in any order.
Imports Brinofen.Configuration
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Data.Core
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Imports System.Data.SqlClient

Public Class BankingEftposReconService

#Region "Retrieve"
    ''' <summary>
    ''' Reads every row for one entity and transaction date into a list. The Using block disposes
    ''' the reader even if the list constructor throws. Callers must check for Nothing, which comes
    ''' back when a failure is swallowed.
    ''' </summary>
    Public Shared Function ListByEntityIdAndDate(ByVal entityID As Int64, ByVal transactionDate As Date) As BankingEftposReconList

        Dim returnValue As BankingEftposReconList = Nothing

        Try
            Using dr As IDataReader = qryRENVATECBankingEftposRecon_ListByEntityIdAndDate_Reader(entityID, transactionDate)
                returnValue = New BankingEftposReconList(dr)
            End Using
        Catch ex As Exception
            ' HandleException returns True when the policy wants the exception rethrown, and the
            ' bare Throw keeps the original stack trace. Otherwise control falls through to Return
            ' with the default value still in place.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' Follows the same reader-to-list pattern over a from/to range. Whether the bounds are
    ''' inclusive is decided by the query, not here.
    ''' </summary>
    Public Shared Function ListTotalByEntityIdAndDateRange(ByVal entityID As Int64, ByVal fromDate As Date, ByVal toDate As Date) As BankingEftposReconTotalList

        Dim returnValue As BankingEftposReconTotalList = Nothing

        Try
            Using dr As IDataReader = qryRENVATECBankingEftposRecon_ListTotalByEntityIdAndDateRange_Reader(entityID, fromDate, toDate)
                returnValue = New BankingEftposReconTotalList(dr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' Only the ID and the four amount fields are sent; every other property of the object is
    ''' ignored. A result of -1 means an exception was swallowed, and any other value is whatever
    ''' the query returned.
    ''' </summary>
    Public Shared Function UpdateEftposRecon(bankingEftposRecon As BankingEftposRecon) As Integer

        Dim returnValue As Integer = -1
        Try
            With bankingEftposRecon
                returnValue = qryRENVATECBankingEftposRecon_Update( _
                     .BankingEftposReconID, _
                     .AmountDeposit, _
                     .CashOut, _
                     .AmountCollected, _
                    .Variance)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' Sends the same five values as UpdateEftposRecon, plus the confirming user ID and the
    ''' Collected flag.
    ''' </summary>
    Public Shared Function UpdateEftposRecon_Authorise(bankingEftposRecon As BankingEftposRecon) As Integer

        Dim returnValue As Integer = -1
        Try
            With bankingEftposRecon
                returnValue = qryRENVATECBankingEftposRecon_Update_Authorise( _
                     .BankingEftposReconID, _
                     .AmountDeposit, _
                     .CashOut, _
                     .AmountCollected, _
                     .Variance, _
                     .HOConfirmedByUserID, _
                     .Collected)

            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' The object serves only as a carrier for BankingCloseID, HOConfirmedByUserID, Collected and
    ''' AmountCollected. Its own ID, deposit, cash-out and variance values are not passed.
    ''' </summary>
    Public Shared Function AuthoriseByBankingCloseId(bankingEftposRecon As BankingEftposRecon) As Integer

        Dim returnValue As Integer = -1
        Try
            With bankingEftposRecon
                returnValue = qryRENVATECBankingEftposRecon_AuthoriseByBankingCloseId( _
                     .BankingCloseID, _
                     .HOConfirmedByUserID, _
                     .Collected, _
                     .AmountCollected)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function
    ''' <summary>
    ''' Keyed by a store number string and a card type rather than by entity ID. Only a swallowed
    ''' exception produces -1 from this method itself.
    ''' </summary>
    Public Shared Function InsertOrUpdateAmountCollected(ByVal storeNumber As String, ByVal transactionDate As Date, _
                               cardType As String, amountCollected As Decimal) As Integer

        Dim returnValue As Integer = -1
        Try
            returnValue = qryRENVATECBankingEftposRecon_InsertOrUpdateAmountCollected(storeNumber, _
                                                                                 transactionDate, _
                                                                                 cardType, _
                                                                                 amountCollected)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' Keyed by entity ID, date and banking close ID, and sends both the deposit and the cash-out
    ''' amounts.
    ''' </summary>
    Public Shared Function InsertOrUpdateAmountDeposit(ByVal entityID As Int64, ByVal transactionDate As Date, _
                              bankingCloseID As Int64, amountDeposit As Decimal, cashOut As Decimal) As Integer

        Dim returnValue As Integer = -1
        Try
            returnValue = qryRENVATECBankingEftposRecon_InsertOrUpdateAmountDeposit(entityID, _
                                                                                 transactionDate, _
                                                                                 bankingCloseID, _
                                                                                 amountDeposit, _
                                                                                 cashOut)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

#End Region
End Class
