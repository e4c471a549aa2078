Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Core.SystemSetup

    Public Class CurrencyRepository

        ''' <summary>
        ''' Looks up by the merchant currency code string rather than by an internal ID. The caller
        ''' must dispose the returned open reader.
        ''' </summary>
        Public Shared Function GetByMerchantCurrencyCode_Reader(
            ByVal merchantCurrencyCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("GetByMerchantCurrencyCode", {New SqlParameter("@merchantCurrencyCode", merchantCurrencyCode)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Deletes by the Long currencyID and returns whatever ExecuteNonQuery reports. The
        ''' transaction is the only way to tie this delete to other changes.
        ''' </summary>
        Public Shared Function qryMMSCurrency_DeleteItem(ByVal currencyID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSCurrency_DeleteItem", {New SqlParameter("@currencyID", currencyID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
