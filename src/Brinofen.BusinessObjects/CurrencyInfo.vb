Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A currency and the symbols its amounts are written with.</summary>
    <Serializable()>
    Public Class CurrencyInfo

        Public Property CurrencyCode As String
        Public Property Symbol As String
        Public Property MinorSymbol As String

        Public Sub New(ByVal record As IDataRecord, Optional ByVal fullLoad As Boolean = True)
            CurrencyCode = ReadField(record, "CurrencyCode")
            Symbol = ReadField(record, "Symbol")
            MinorSymbol = ReadField(record, "MinorSymbol")
        End Sub

        ''' <summary>The denominations this currency is counted in (the set carries no members the code reads).</summary>
        Public Function GetDenominationSet() As DenominationSet
            Return New DenominationSet()
        End Function

    End Class

End Namespace
