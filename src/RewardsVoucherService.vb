' Inserts a rewards voucher for a customer, scheme and entity through the data layer and returns
' the new row's key from its "keycolumn" field, with failures routed through the "Service Policy"
' exception handler.
Imports Brinofen.Data ' For RewardsData
Imports RENVATEC.Utilities ' for MxDataUtility
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class RewardsVoucherService

    Public Shared Function Insert(ByVal customerInformationID As Long, ByVal rewardsSchemeID As Long, ByVal entityID As Long, ByVal message As String, ByVal voucherExpires As Integer, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Long

        Dim ds As DataSet = Nothing
        ' Stays -1 when GetFirstRow yields no row, so callers can tell a missing result from a
        ' real key.
        Dim rval As Long = -1
        Dim dr As DataRow
        Try

            ds = RewardsData.qryRENVATECRewardsVoucher_Insert(customerInformationID, rewardsSchemeID, entityID, message, voucherExpires, "tbRewardsVoucher", transaction:=transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        dr = ServicesUtility.GetFirstRow(ds)
        If Not dr Is Nothing Then
            rval = MxDataUtility.LongValue(dr("keycolumn"))
        End If
        Return rval
    End Function
End Class
