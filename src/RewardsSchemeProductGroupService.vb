''' ----------------------------------------------------------------------------
''' <summary>
''' 	Service for Reward Scheme Product Groups
''' </summary>
''' ----------------------------------------------------------------------------
Public Class RewardsSchemeProductGroupService

    ''' ----------------------------------------------------------------------------
    ''' <summary>
    ''' 	Get a list of Reward Scheme Groups by Reward Scheme ID.
    ''' </summary>
    ''' <param name="rewardsSchemeID"></param>
    ''' ----------------------------------------------------------------------------
    Public Overloads Shared Function ListByRewardsSchemeID(ByVal rewardsSchemeID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DataSet

        ' Stays Nothing when the query throws and the policy does not ask for a rethrow.
        Dim resultDS As DataSet = Nothing

        Try
            ' Rows go into a table named "tbRewardsSchemeProductGroup", which callers read by that
            ' name; the optional transaction is passed through unchanged.
            resultDS = Data.RewardsData.qryMMSRewardsSchemeProductGroup_ListByRewardsSchemeID(rewardsSchemeID, "tbRewardsSchemeProductGroup", Nothing, transaction)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Nothing is returned both for a swallowed exception and for a result DataSetValid
        ' rejects, so callers must check for Nothing.
        If ServicesUtility.DataSetValid(resultDS) Then
            Return resultDS
        Else
            Return Nothing
        End If

    End Function

End Class
