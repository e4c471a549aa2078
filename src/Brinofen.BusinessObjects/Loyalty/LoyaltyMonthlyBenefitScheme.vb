Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Loyalty

    ''' <summary>
    ''' A loyalty scheme's monthly figures: its ID and Name, the Vouchers count, the VoucherValue
    ''' and the TenVisitCustomers count.
    ''' </summary>
    Public Class LoyaltyMonthlyBenefitScheme

        Public Property LoyaltySchemeID As Integer
        Public Property Name As String
        Public Property Vouchers As Long
        Public Property VoucherValue As Decimal
        Public Property TenVisitCustomers As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Built from a DataRow rather than a reader, so it fits rows already loaded into a table;
        ''' each property comes from the column of the same name through ReadField.
        ''' </summary>
        Public Sub New(ByVal row As DataRow)
            LoyaltySchemeID = ReadField(row, "LoyaltySchemeID")
            Name = ReadField(row, "Name")
            Vouchers = ReadField(row, "Vouchers")
            VoucherValue = ReadField(row, "VoucherValue")
            TenVisitCustomers = ReadField(row, "TenVisitCustomers")
        End Sub

    End Class

End Namespace
