Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class BankingCloseDetail
        Inherits BankingClose

        ''' <summary>
        ''' These five extra totals are read only by this subclass. BankingCloseList builds plain
        ''' BankingClose objects, so it never fills them.
        ''' </summary>
        Public Property DepositAM As Decimal
        Public Property DepositPMActual As Decimal
        Public Property AuthorisedTime As DateTime
        Public Property RangeBankedTotal As Decimal
        Public Property PeriodBankedTotal As Decimal

        Public Sub New()
        End Sub

        Public Sub New(ByVal record As IDataRecord, Optional ByVal fullLoad As Boolean = True)
            ' The base constructor first fills every BankingClose property from the same record,
            ' and the five fields below are read afterwards.
            MyBase.New(record)
            DepositAM = ReadField(record, "DepositAM")
            DepositPMActual = ReadField(record, "DepositPMActual")
            AuthorisedTime = ReadField(record, "AuthorisedTime")
            RangeBankedTotal = ReadField(record, "RangeBankedTotal")
            PeriodBankedTotal = ReadField(record, "PeriodBankedTotal")
        End Sub
    End Class

End Namespace
