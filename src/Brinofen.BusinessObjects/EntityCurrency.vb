Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Has only the implicit parameterless constructor; all three strings start as Nothing.
    ''' </summary>
    Public Class EntityCurrency

        Public Property CurrencyCode As String
        Public Property Symbol As String
        Public Property MinorSymbol As String

    End Class

End Namespace
