Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class BankingClose

        Public Property BankingCloseID As Long
        Public Property BankingDate As DateTime
        Public Property CashVariance As Decimal
        Public Property Comments As String
        Public Property Eftpos As Decimal
        Public Property EntityID As Long
        Public Property Rebank As Decimal
        Public Property Withhold As Decimal

        Public Sub New()
        End Sub

        Public Sub New(ByVal record As IDataRecord)
            BankingCloseID = ReadField(record, "BankingCloseID")
            BankingDate = ReadField(record, "BankingDate")
            CashVariance = ReadField(record, "CashVariance")
            Comments = ReadField(record, "Comments")
            Eftpos = ReadField(record, "Eftpos")
            EntityID = ReadField(record, "EntityID")
            Rebank = ReadField(record, "Rebank")
            Withhold = ReadField(record, "Withhold")
        End Sub
    End Class

End Namespace
