Imports Brinofen.Data ' For RewardsData
Imports RENVATEC.Utilities ' for MxDataUtility
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' Service wrapper listing both scheme and upsell products for one rewards scheme.
''' </summary>
Public Class RewardsSchemeProductService


    ''' <summary>
    ''' Retrieves the set of all products (scheme and upsell) associated with the given rewards scheme.
    ''' </summary>
    ''' <param name="rewardsSchemeID">the pk of the rewards scheme</param>
    ''' <returns>A dataset containing rewardsSchemeProductID, productID, productCategoryID, label 
    ''' and the schemeProduct toggle</returns>
    ''' <remarks></remarks>
    Public Shared Function ListByRewardsSchemeID(ByVal rewardsSchemeID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DataSet

        Dim ds As DataSet = Nothing

        Try
            ' The result table is named tbRewardsSchemeProduct; callers read it by that name.
            ds = RewardsData.qryRENVATECRewardsSchemeProduct_ListByRewardsSchemeID(rewardsSchemeID, "tbRewardsSchemeProduct", transaction:=transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' Any DataSet that fails the check, including Nothing left behind by a swallowed
        ' exception, comes back as Nothing rather than an empty set.
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

End Class
