Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One denomination line of a cash count, as counts of loose pieces and rolls plus an amount.
    ''' </summary>
    <Serializable()>
    Public Class CashCountDetail

        Public Property DenominationCode As String
        Public Property Loose As Integer
        Public Property Rolls As Integer
        Public Property Total As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Total is read as stored, not computed from Loose, Rolls and the denomination, so the
        ''' three can disagree if the source rows do.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            DenominationCode = ReadField(record, "DenominationCode")
            Loose = ReadField(record, "Loose")
            Rolls = ReadField(record, "Rolls")
            Total = ReadField(record, "Total")
        End Sub
    End Class

End Namespace
