' Records a point-of-sale customer charge against a rewards customer that is found or created from
' a card number. The card is looked up first. If no customer matches, one is inserted with the
' card, PIN and entity, and the charge row is written only when a customer ID is obtained. The
' optional SqlTransaction is passed to every call, so the lookup, the customer insert and the
' charge insert can share the caller's transaction.
Imports RENVATEC.Utilities.MxDataUtility
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling


Public Class TransactionCustomerChargeService

    Public Shared Function InsertFromPOS(ByVal entityID As Long, _
                                         ByVal transactionDate As Date, _
                                         ByVal taxCodeID As Short, _
                                         ByVal salesExclGST As Decimal, _
                                         ByVal gstAmount As Decimal, _
                                         ByVal totalAmount As Decimal, _
                                         ByVal discount As Decimal, _
                                         ByVal transactionSummaryID As Long, _
                                         ByVal cardNumber As String, _
                                         ByVal pinCode As String, _
                                         ByVal voucher As Decimal, _
                                         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing _
                                         ) As Integer

        Dim returnValue As Integer = -1
        Dim customerInformationID As Long = 0
        Try
            customerInformationID = RewardsCustomerCardsService.GetByCardNumber(cardNumber, transaction)
            ' Comparing a Long to Nothing tests for 0, so a lookup that returns 0 counts as "no
            ' customer".
            If (customerInformationID = Nothing) Then

                customerInformationID = RewardsCustomerCardsService.InsertAndReturnCustomerInformationID(cardNumber, pinCode, entityID, transaction)
                If (customerInformationID = Nothing) Then
                    ' 0 tells the caller that no charge was written because no customer could be
                    ' created, as distinct from the -1 returned for an absorbed exception.
                    returnValue = 0
                Else

                    returnValue = Data.TransactionCustomerChargeData.qryRENVATECTransactionCustomerCharge_Insert(transactionDate, taxCodeID, salesExclGST, gstAmount, totalAmount, _
                                                                                                            discount, customerInformationID, entityID, transactionSummaryID, voucher, transaction, 0, False)
                End If
            Else
                returnValue = Data.TransactionCustomerChargeData.qryRENVATECTransactionCustomerCharge_Insert(transactionDate, taxCodeID, salesExclGST, gstAmount, totalAmount, _
                                                                                                        discount, customerInformationID, entityID, transactionSummaryID, voucher, transaction, 0, False)
            End If

        Catch ex As Exception
            ' An absorbed error returns -1, since returnValue is only assigned after a data call
            ' completes.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue

    End Function

End Class
