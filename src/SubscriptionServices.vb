' Adds to the partial SubscriptionService, which inherits MembershipService, a lookup of
' subscription data for one membership. The result comes back as a DataSet, or as Nothing when
' ServicesUtility.DataSetValid does not accept it.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Sales
Imports Brinofen.Core.Services
Imports Brinofen.Data
Imports System.Data.SqlClient

Partial Public Class SubscriptionService
    Inherits MembershipService


    Public Shared Function GetSubscriptionByMembership(ByVal membershipID As Long) As DataSet
        Dim result As DataSet = Nothing
        Try

            result = Brinofen.Data.SubscriptionData.qryRENVATECTrans_Subscription_GetByMembership(membershipID, "")
        Catch ex As Exception
            ' HandleException returns True when the "Service Policy" asks for a rethrow. On False
            ' the error is swallowed and result stays Nothing.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If ServicesUtility.DataSetValid(result) Then Return result
        Return Nothing
    End Function

End Class
