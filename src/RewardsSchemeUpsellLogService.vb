' Wraps four data-layer queries for the rewards scheme upsell log: insert an entry, list entries
' by scheme alone or by scheme and customer, and delete by id. Each call runs without a
' transaction and sends errors through the "Service Policy". Insert and delete return -1 when an
' error is swallowed, and the lists return Nothing whenever DataSetValid rejects the result.
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' Represents a service for managing the rewards scheme upsell log
''' </summary>
Public Class RewardsSchemeUpsellLogService

   Public Shared Function InsertEntry(ByVal rewardsSchemeID As Int64, ByVal entityID As Int64, ByVal customerInformationID As Int64) As Integer

      Dim iID As Integer = -1

      Try
         ' Returns the id from the data layer; -1 remains only if an exception was swallowed.
         iID = qryMMSRewardsSchemeUpsellLog_Insert(rewardsSchemeID, entityID, customerInformationID, Nothing, 0, False)
      Catch ex As Exception
         If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
         End If
      End Try

      Return iID

   End Function

   Public Shared Function GetLogEntries(ByVal rewardsSchemeID As Int64) As DataSet
      Dim ds As DataSet = Nothing

      Try
         ds = qryMMSRewardsSchemeUpsellLog_ListByRewardsSchemeID(rewardsSchemeID, "table0", Nothing, Nothing, 0, False)
      Catch ex As Exception
         If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
         End If
      End Try

      ' Nothing is returned instead of an invalid data set, so callers must check for it.
      If DataSetValid(ds) Then
         Return ds
      Else
         Return Nothing
      End If

   End Function

   ''' <summary>
   ''' Overload that narrows the list to one customer; it follows the same Nothing rule as the
   ''' single-key version.
   ''' </summary>
   Public Shared Function GetLogEntries(ByVal rewardsSchemeID As Int64, ByVal customerInformationID As Int64) As DataSet
      Dim ds As DataSet = Nothing

      Try
         ds = qryMMSRewardsSchemeUpsellLog_ListByRewardsSchemeIDAndCustomerInformationID(rewardsSchemeID, customerInformationID, "table0", Nothing, Nothing, 0, False)
      Catch ex As Exception
         If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
         End If
      End Try

      If DataSetValid(ds) Then
         Return ds
      Else
         Return Nothing
      End If

   End Function

   Public Shared Function Delete(ByVal rewardsSchemeUpsellLogID As Long) As Integer

      Dim iID As Integer = -1

      Try
         ' The returned integer comes straight from the delete query; -1 means an exception was
         ' swallowed.
         iID = qryMMSRewardsSchemeUpsellLog_DeleteByID(rewardsSchemeUpsellLogID, Nothing, 0, False)
      Catch ex As Exception
         If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
         End If
      End Try

      Return iID

   End Function

End Class
