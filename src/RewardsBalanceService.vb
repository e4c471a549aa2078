' Writes reward balance changes through RewardsData, deletes a balance row by ID, and runs a
' voucher report for one customer. UpdateAndLog forwards its long list of transaction, scheme,
' currency and card fields to a single data call, optionally inside the caller's SQL transaction,
' and reports success as a Boolean. Errors follow the ExceptionPolicy.HandleException pattern with
' ServicePolicy: when the policy returns False, the error is absorbed and the method returns its
' fallback value.
Imports RENVATEC.Utilities
Imports Brinofen.Data

Public Class RewardsBalanceService

   '<summary>
   'Method to update and log transaction balance
   '</summary>
   Public Shared Function UpdateAndLog( _
      ByVal entityID As Long, _
      ByVal entityTypeID As Long, _
      ByVal ownerEntityID As Long, _
      ByVal fiscalYear As String, _
      ByVal startDate As Date, _
      ByVal endDate As Date, _
      ByVal periodNo As Integer, _
      ByVal transactionDate As Date, _
      ByVal monthName As String, _
      ByVal pOSTransactionID As Long, _
      ByVal clerkIDName As String, _
      ByVal registerNumber As Long, _
      ByVal pollPOSID As Long, _
      ByVal customerInformationID As Long, _
      ByVal rewardsSchemeID As Long, _
      ByVal transactionCount As Double, _
      ByVal transactionAmount As Double, _
      ByVal systemTransactionID As Long, _
      ByVal rewardType As String, _
      ByVal redeemConversionRate As Double, _
      ByVal conversionRate As Double, _
      ByVal transactionType As String, _
      ByVal quantity As Double, _
      ByVal monetaryValue As Double, _
      ByVal transactionBaseAmount As Decimal, _
      ByVal systemCurrencyID As Long, _
      ByVal entityCurrencyID As Long, _
      ByVal rewardsSchemeCurrencyID As Long, _
      ByVal systemConversionRate As Double, _
      ByVal entityConversionRate As Double, _
      ByVal rewardsSchemeConversionRate As Double, _
      ByVal cardNumber As String, _
      Optional ByVal Transaction As SqlClient.SqlTransaction = Nothing) _
      As Boolean


      ' Defaults to True, so the result is False only when the data call throws and the policy
      ' absorbs the error. If the policy asks for a rethrow, no value is returned at all.
      UpdateAndLog = True

      Try
         ' Arguments are passed positionally in declaration order, so adding or reordering a
         ' parameter must be matched here. Transaction lets the update and its log join an outer
         ' transaction.
         RewardsData.qryRENVATECRewardsBalance_UpdateAndLog( _
         entityID, _
         entityTypeID, _
         ownerEntityID, _
         fiscalYear, _
         startDate, _
         endDate, _
         periodNo, _
         transactionDate, _
         monthName, _
         pOSTransactionID, _
         clerkIDName, _
         registerNumber, _
         pollPOSID, _
         customerInformationID, _
         rewardsSchemeID, _
         transactionCount, _
         transactionAmount, _
         systemTransactionID, _
         rewardType, _
         redeemConversionRate, _
         conversionRate, _
         transactionType, _
         quantity, _
         monetaryValue, _
         transactionBaseAmount, _
         systemCurrencyID, _
         entityCurrencyID, _
         rewardsSchemeCurrencyID, _
         systemConversionRate, _
         entityConversionRate, _
         rewardsSchemeConversionRate, _
         cardNumber, "table0", Nothing, Transaction, 0, False)


      Catch ex As Exception
         UpdateAndLog = False
         If (ExceptionPolicy.HandleException(ex, ServicePolicy)) Then
            Throw
         End If
      End Try

   End Function

   Public Shared Function DeleteRewardBalanceByID(ByVal rewardsCustomerPointsID As Long) As Integer
      ' -1 survives only when the delete throws and the error is absorbed, which lets callers tell
      ' a failure apart from 0 rows deleted.
      Dim rowsAffected As Integer = -1

      Try
         rowsAffected = RewardsData.qryRENVATECRewardsBalance_DeleteByID(rewardsCustomerPointsID, Nothing, 0, False)
      Catch ex As Exception
         If (ExceptionPolicy.HandleException(ex, ServicePolicy)) Then
            Throw
         End If
      End Try

      Return rowsAffected

   End Function

   Public Shared Function ReportVouchersByDateCustomer(ByVal startDate As String, ByVal endDate As String, ByVal customerInformationID As Long) As DataSet
      Dim dataSet As DataSet = Nothing
      ReportVouchersByDateCustomer = Nothing

      Try
         ' Start and end dates go to the query as strings unchanged, and the query's return value
         ' replaces the Nothing dataSet passed in.
         dataSet = Data.Core.Customer.RewardsRepository.qryRENVATECRewards_Report_Vouchers_ByDateCustomer(startDate, endDate, customerInformationID, dataSet, Nothing)
      Catch ex As Exception
         If (ExceptionPolicy.HandleException(ex, ServicePolicy)) Then
            Throw
         End If
      End Try

      ' Nothing is returned unless DataSetValid accepts the result, including when the error was
      ' absorbed.
      If ServicesUtility.DataSetValid(dataSet) Then
         ReportVouchersByDateCustomer = dataSet
      End If
   End Function

End Class
