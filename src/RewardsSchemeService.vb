' Reads rewards scheme data: the default scheme for a reward type, lists of all schemes and of a
' customer's reward groups, and the system, entity and scheme currency conversion rates. DataSet
' queries return Nothing unless the result passes a ServicesUtility check, and reader-based lists
' are built inside Using so the reader is closed. GetCurrencyConversions fills its ByRef arguments
' from rows tagged by a Code column instead of returning the values.
Imports RENVATEC.Utilities
Imports Brinofen.Data
Imports Brinofen.BusinessObjects


Public Class RewardsSchemeService


   ''' <summary>
   ''' Returns the default RewardsScheme.  
   ''' It returns only the first value that matches RewardType in table RewardScheme.
   ''' </summary>
   ''' <param name="rewardType"></param>
   Public Overloads Shared Function GetDefaultScheme(ByVal rewardType As String, Optional ByVal transaction As System.Data.SqlClient.SqlTransaction = Nothing) As DataRow
      Dim dataSet As DataSet = Nothing
      GetDefaultScheme = Nothing

      Try
         dataSet = RewardsData.qryRENVATECRewardsScheme_GetDefaultScheme(rewardType, "tbRewardsScheme", Nothing, transaction, 0, False)
      Catch ex As Exception
         If (ExceptionPolicy.HandleException(ex, ServicePolicy)) Then
            Throw
         End If
      End Try

      If ServicesUtility.DataSetHasRows(dataSet) Then
         ' Takes only the first row, so when several schemes match the reward type, the query's
         ' row order decides which one is the default.
         GetDefaultScheme = dataSet.Tables(0).Rows(0)
      End If
   End Function

   ''' <summary>
   ''' Runs the same query as GetDefaultScheme but returns the whole DataSet, for callers that need
   ''' every matching scheme.
   ''' </summary>
   Public Overloads Shared Function GetDefaultSchemes(ByVal rewardType As String, Optional ByVal transaction As System.Data.SqlClient.SqlTransaction = Nothing) As DataSet
      Dim dataSet As DataSet = Nothing
      GetDefaultSchemes = Nothing

      Try
         dataSet = RewardsData.qryRENVATECRewardsScheme_GetDefaultScheme(rewardType, "tbRewardsScheme", Nothing, transaction, 0, False)
      Catch ex As Exception
         If (ExceptionPolicy.HandleException(ex, ServicePolicy)) Then
            Throw
         End If
      End Try

      If ServicesUtility.DataSetHasRows(dataSet) Then
         GetDefaultSchemes = dataSet
      End If
   End Function

   ''' <summary>
   ''' Returns the ConvRates for the AppEntity, System, and RewardsScheme
   ''' </summary>
   ''' <param name="entityID">Entity instance under which the RewardsScheme will be obtained</param>
   ''' <param name="rewardsSchemeID">RewardsScheme to be obtained</param>
   ''' <param name="systemConversionRate">Conversion rate of the system currency</param>
   ''' <param name="systemCurrencyId">Currency ID of the system</param>
   ''' <param name="entityConversionRate">Conversion rate of the entity currency</param>
   ''' <param name="entityCurrencyId">Currency ID of the entity</param>
   ''' <param name="rewardsSchemeConversionRate">Conversion rate of the rewards scheme currency</param>
   ''' <param name="rewardsSchemeCurrencyId">Currency ID of the rewards scheme</param>
   Public Shared Function GetCurrencyConversions(ByVal entityID As Long, ByVal rewardsSchemeID As Long, ByRef systemConversionRate As Double, ByRef systemCurrencyId As Long, ByRef entityConversionRate As Double, ByRef entityCurrencyId As Long, ByRef rewardsSchemeConversionRate As Double, ByRef rewardsSchemeCurrencyId As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean
      Dim schemes As DataSet = Nothing

      ' Stays False when the query threw and was absorbed or the DataSet fails DataSetValid; the
      ' ByRef outputs are then left as the caller passed them.
      GetCurrencyConversions = False

      Try
         schemes = RewardsData.qryRENVATECRewardsScheme_ListCurrency(entityID, rewardsSchemeID, "tbRewardsScheme", Nothing, transaction, 0, False)

      Catch ex As Exception
         If (ExceptionPolicy.HandleException(ex, ServicePolicy)) Then
            Throw
         End If
      End Try

      If ServicesUtility.DataSetValid(schemes) Then
         ' True is set before any row is examined, so it does not mean all three rates were found.
         ' A rate with no matching row keeps the caller's value.
         GetCurrencyConversions = True

         For Each row As DataRow In schemes.Tables(0).Rows
            ' Codes are compared in upper case, so "System" still matches SYSTEM. Rows with any
            ' other code are skipped, and if a code repeats, the last row wins.
            Select Case MxDataUtility.StringValue(row("Code")).ToUpper()
               Case "SYSTEM"
                  ' A SYSTEM row with ConversionRate 1.25 and CurrencyID 3 sets
                  ' systemConversionRate to 1.25 and systemCurrencyId to 3.
                  systemConversionRate = MxDataUtility.DoubleValue(row("ConversionRate"))
                  systemCurrencyId = MxDataUtility.LongValue(row("CurrencyID"))
               Case "ENTITY"
                  entityConversionRate = MxDataUtility.DoubleValue(row("ConversionRate"))
                  entityCurrencyId = MxDataUtility.LongValue(row("CurrencyID"))
               Case "REWARDSCHEME"
                  rewardsSchemeConversionRate = MxDataUtility.DoubleValue(row("ConversionRate"))
                  rewardsSchemeCurrencyId = MxDataUtility.LongValue(row("CurrencyID"))
            End Select
         Next
      End If

   End Function


   Public Shared Function ListRewardGroups(ByVal customerInformationID As Long) As CustomerTransactionList

      Dim entities As CustomerTransactionList = Nothing

      Try

         ' Lists the reward schemes found on the customer's balance transactions. Nothing is
         ' returned if the error is absorbed by the policy.
         Using reader As IDataReader = RewardsData.qryRENVATECRewardsBalance_ListTransactionRewardSchemes_Reader(customerInformationID, Nothing)
            entities = New CustomerTransactionList(reader)
         End Using


      Catch x As Exception
         If (ExceptionPolicy.HandleException(x, ServicePolicy)) Then
            Throw
         End If
      End Try

      Return entities
   End Function

   Public Shared Function ListAll() As RewardsSchemeList

      Dim entities As RewardsSchemeList = Nothing

      Try

         ' Returns Nothing instead of an empty list when the query or list construction fails and
         ' the policy absorbs the error.
         Using reader As IDataReader = RewardsData.qryRENVATECRewardsScheme_ListAll_Reader(Nothing)
            entities = New RewardsSchemeList(reader)
         End Using


      Catch x As Exception
         If (ExceptionPolicy.HandleException(x, ServicePolicy)) Then
            Throw
         End If
      End Try

      Return entities
   End Function

End Class
