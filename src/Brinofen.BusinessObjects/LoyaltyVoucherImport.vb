Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' An import record for one loyalty voucher: its values, issue and expiry dates, and the
    ''' customer, scheme and card it is for.
    ''' </summary>
    Public Class LoyaltyVoucherImport
        Inherits ImportRecordBase

        Public Property Value As Decimal
        Public Property CustomerInformationID As Long?
        Public Property LoyaltySchemeID As Long?
        Public Property VoucherValue As Decimal
        Public Property DateIssued As Date
        Public Property DateExpires As Date
        Public Property LoyaltyScheme As String
        Public Property CardNumber As String
        ''' <summary>
        ''' Reads all eight properties through the base's Field. CustomerInformationID and
        ''' LoyaltySchemeID are read as Long?, so either may be Nothing, alongside the LoyaltyScheme
        ''' and CardNumber text.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            Value = Field(Of Decimal)("Value")
            CustomerInformationID = Field(Of Long?)("CustomerInformationID")
            LoyaltySchemeID = Field(Of Long?)("LoyaltySchemeID")
            VoucherValue = Field(Of Decimal)("VoucherValue")
            DateIssued = Field(Of Date)("DateIssued")
            DateExpires = Field(Of Date)("DateExpires")
            LoyaltyScheme = Field(Of String)("LoyaltyScheme")
            CardNumber = Field(Of String)("CardNumber")
        End Sub

    End Class

End Namespace
