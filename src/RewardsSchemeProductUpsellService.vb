' Fetches a rewards scheme's upsell product rows from the data layer, routes failures through the
' "Service Policy" handler, and returns the DataSet only when ServicesUtility.DataSetValid accepts
' it.
Imports Brinofen.Data ' For RewardsData
Imports RENVATEC.Utilities ' for MxDataUtility
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class RewardsSchemeProductUpsellService

    Public Shared Function ListByRewardsSchemeID(ByVal rewardsSchemeID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DataSet

        Dim ds As DataSet = Nothing

        Try
            ds = RewardsData.qryRENVATECRewardsSchemeProductUpsell_ListByRewardsSchemeID(rewardsSchemeID, "tbRewardsSchemeProductUpsell", transaction:=transaction)
        Catch ex As Exception
            ' If the policy does not request a rethrow, the exception is swallowed and ds stays
            ' Nothing, so the method returns Nothing either way.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

End Class
