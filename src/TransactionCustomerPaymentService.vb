' Records a point-of-sale customer payment for a rewards customer identified by card number,
' creating the customer first when the lookup finds none. It follows the same lookup, create and
' insert order as the customer charge service and passes the optional SqlTransaction to each call.
' It returns 0 when no customer ID can be obtained.
Imports Brinofen.Data
Imports System.Data.SqlClient
Imports RENVATEC.Utilities.MxDataUtility
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class TransactionCustomerPaymentService

    Public Shared Function InsertfromPOS(ByVal transactionDate As Date, _
                                         ByVal totalAmount As Decimal, _
                                         ByVal entityID As Long, _
                                         ByVal registerNumber As Integer, _
                                         ByVal clerkIDName As String, _
                                         ByVal cardNumber As String, _
                                         ByVal pinCode As String, _
                                         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing _
                                         ) As Integer
        Dim returnValue As Integer = -1
        Dim customerInformationID As Long = 0
        Try
            customerInformationID = RewardsCustomerCardsService.GetByCardNumber(cardNumber, transaction)

            ' A Long equals Nothing only when it is 0, so a 0 from the lookup triggers creation of
            ' the customer with the given PIN and entity.
            If (customerInformationID = Nothing) Then

                customerInformationID = RewardsCustomerCardsService.InsertAndReturnCustomerInformationID(cardNumber, pinCode, entityID, transaction)
                ' If the creation also yields 0, no payment row is written and 0 is returned.
                If (customerInformationID = Nothing) Then
                    returnValue = 0
                Else
                   returnValue = Data.TransactionCustomerPaymentData.qryRENVATECTransactionCustomerPayment_Insert(transactionDate, totalAmount, customerInformationID, entityID, registerNumber, clerkIDName, transaction, 0, False)
                End If
            Else
               returnValue = Data.TransactionCustomerPaymentData.qryRENVATECTransactionCustomerPayment_Insert(transactionDate, totalAmount, customerInformationID, entityID, registerNumber, clerkIDName, transaction, 0, False)
            End If

        Catch ex As Exception
            ' Returns -1 when the policy absorbs the error, because returnValue is assigned only
            ' after a data call completes.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function


End Class
