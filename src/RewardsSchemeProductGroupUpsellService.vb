Imports Brinofen.Data ' For RewardsData
Imports RENVATEC.Utilities ' for MxDataUtility
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' Thin service wrapper over the rewards data layer for a scheme's upsell products and product
''' groups.
''' </summary>
Public Class RewardsSchemeProductGroupUpsellService

    ''' <summary>
    ''' Returns a DataSet of products and product groups that are upsell products/groups (no in-Scheme products)
    ''' </summary>
    ''' <param name="rewardsSchemeID">ID of RewardsScheme to examine</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ListByRewardsSchemeID(ByVal rewardsSchemeID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DataSet

        Dim ds As DataSet = Nothing

        Try
            ' The table name given here is the name of the table inside the returned DataSet.
            ds = RewardsData.qryRENVATECRewardsSchemeProductGroupUpsell_ListByRewardsSchemeID(rewardsSchemeID, "tbRewardsSchemeProductGroupUpsell", transaction:=transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' When the exception policy swallows an error, ds is still Nothing and goes through
        ' this check, so callers get Nothing.
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

End Class
