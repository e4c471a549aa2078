Namespace Global.Brinofen.BusinessObjects

    Partial Public Class CurrencyInfo

        ''' <summary>The denominations this currency is counted in (the set carries no members the code reads).</summary>
        Public Function GetDenominationSet() As DenominationSet
            Return New DenominationSet()
        End Function

    End Class

End Namespace
