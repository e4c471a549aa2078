''' <summary>
''' Carries an order's header, vendor, ship-to, money and date values as auto-implemented properties
''' for a report to read. It has no methods or checks, so callers set each value themselves, and any
''' property left unset keeps its type's default.
''' </summary>
Public Class SalesOnlineOrderReportObject

    Dim newPropertyValue As String
    ''' <summary>
    ''' String properties stay Nothing, not an empty string, until assigned.
    ''' </summary>
    Public Property HeaderCompanyName As String
    Public Property HeaderOrganisationName As String
    Public Property VendorName As String
    Public Property sVendorAddress1 As String
    Public Property sVendorAddress2 As String
    Public Property sVendorAddress3 As String
    Public Property OrderItemCode As String

    Public Property sVia_cd As String

    Public Property sFob_cd As String

    Public Property sShipTo_nm As String

    Public Property sShipToAddress1 As String

    Public Property sShipToAddress2 As String

    Public Property sShipToAddress3 As String

    ''' <summary>
    ''' Decimal amounts start at zero when unset, so a missing amount looks the same as a real zero.
    ''' </summary>
    Public Property mNonTaxable_amt As Decimal

    Public Property mTaxable_amt As Decimal

    Public Property mTax_amt As Decimal

    Public Property mFreight_amt As Decimal

    Public Property mPaid_amt As Decimal

    Public Property sUserApproved As String

    Public Property sOrderNote As String

    Public Property HeaderAddressLine1 As String

    Public Property HeaderAddressLine2 As String

    Public Property TermsCode As String

    Public Property Telephone As String

    Public Property Fax As String
    Public Property Fax1 As String
    ''' <summary>
    ''' Unset dates hold Date.MinValue, because Date is a value type and cannot be Nothing.
    ''' </summary>
    Public Property iEntry_dt As Date
    Public Property iRequired_dt As Date
    Public Property sSalesrep_cd As String
    Public Property sShipToAttn As String
    Public Property sYourReference As String
    ''' <summary>
    ''' Typed as String, so it holds text rather than a number.
    ''' </summary>
    Public Property iShipmentOrder As String
    Public Property sVendorAttn As String
    Public Property EntityAccountCode As String
    Public Property HeaderCity As String
    Public Property HeaderState As String
    Public Property HeaderPostCode As String
    Public Property HeaderCountry As String
    Public Property TransactionSalesOrderID As String
End Class
