Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Loyalty.Interfaces

    Public Interface IVoucherRepository
        ''' <summary>
        ''' Returns an Integer from the insert. The transaction argument is optional and defaults to
        ''' Nothing, while all seven other arguments must be supplied.
        ''' </summary>
        Function InsertVoucher(ByVal customerInformationID As Object, ByVal loyaltySchemeID As Object, ByVal value3 As Integer, ByVal voucherValue As Double, ByVal dateIssued As Object, ByVal value6 As String, ByVal dateExpires As Object, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
    End Interface

End Namespace
