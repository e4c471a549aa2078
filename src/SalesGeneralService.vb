' Runs two sales variance queries for one entity and date range: one through Variance and a
' percentage-based one through VariancePercent. Each returns the DataSet only when DataSetValid
' accepts it, and Nothing otherwise, including when the exception policy absorbs an error.
Imports RENVATEC.Utilities
Imports Brinofen.Data


Public Class SalesGeneralService

   Public Shared Function Variance(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date) As DataSet
      Variance = Nothing
      Dim dataSet As DataSet = Nothing
      Try
         ' Both dates reach the query as Date values, with the same fixed trailing arguments as
         ' VariancePercent.
         dataSet = SalesGeneralData.qryRENVATECSalesGeneral_Variance(entityID, startDate, endDate, "table0", Nothing, Nothing, 0, False)
      Catch ex As Exception
         If (ExceptionPolicy.HandleException(ex, ServicePolicy)) Then
            Throw
         End If
      End Try

      If ServicesUtility.DataSetValid(dataSet) Then
         Variance = dataSet
      End If
   End Function

   Public Shared Function VariancePercent(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date) As DataSet
      VariancePercent = Nothing
      Dim dataSet As DataSet = Nothing
      Try
         dataSet = SalesGeneralData.qryRENVATECSalesGeneral_VariancePercent(entityID, startDate, endDate, "table0", Nothing, Nothing, 0, False)
      Catch ex As Exception
         If (ExceptionPolicy.HandleException(ex, ServicePolicy)) Then
            Throw
         End If
      End Try

      If ServicesUtility.DataSetValid(dataSet) Then
         VariancePercent = dataSet
      End If
   End Function

End Class
