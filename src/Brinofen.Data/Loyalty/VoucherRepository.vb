Imports System.Data.SqlClient
Imports Brinofen.Data.Loyalty.Interfaces

Namespace Global.Brinofen.Data.Loyalty

    Partial Public Class VoucherRepository
        Implements IVoucherRepository

        Public Function InsertVoucher(
            ByVal customerInformationID As Object,
            ByVal loyaltySchemeID As Object,
            ByVal value3 As Integer,
            ByVal voucherValue As Double,
            ByVal dateIssued As Object,
            ByVal value6 As String,
            ByVal dateExpires As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer Implements IVoucherRepository.InsertVoucher
            ' The seven names in the string pair by position with the seven values after it.
            ' Reordering one list without the other mispairs them, and with several Object-typed
            ' arguments nothing catches this at compile time. CInt makes a Nothing scalar 0 and
            ' throws on DBNull or on a value beyond Integer range.
            Return CInt(DataUtility.ExecuteScalar("Voucher_InsertVoucher", RepositoryMapper.Parameters(
                "customerInformationID,loyaltySchemeID,value3,voucherValue,dateIssued,value6,dateExpires",
                customerInformationID, loyaltySchemeID, value3, voucherValue, dateIssued, value6, dateExpires), Nothing, transaction))
        End Function
    End Class

End Namespace
