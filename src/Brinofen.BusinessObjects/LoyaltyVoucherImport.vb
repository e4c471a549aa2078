Namespace Global.Brinofen.BusinessObjects

    Public Class LoyaltyVoucherImport
        Inherits ImportRecordBase

        Public Property DateIssued As String
        Public Property DateExpires As String
        Public Property CustomerInformationID As Long
        Public Property CardNumber As String
        Public Property LoyaltySchemeID As Long
        Public Property LoyaltyScheme As String
        Public Property VoucherValue As Decimal
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            DateIssued = Field(Of String)("DateIssued")
            DateExpires = Field(Of String)("DateExpires")
            CustomerInformationID = Field(Of Long)("CustomerInformationID")
            CardNumber = Field(Of String)("CardNumber")
            LoyaltySchemeID = Field(Of Long)("LoyaltySchemeID")
            LoyaltyScheme = Field(Of String)("LoyaltyScheme")
            VoucherValue = Field(Of Decimal)("VoucherValue")
        End Sub

    End Class

End Namespace
