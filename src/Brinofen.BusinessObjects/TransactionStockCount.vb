Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Carries no data; its only member is an empty parameterless constructor.
    ''' </summary>
    Public Class TransactionStockCount


        Public Sub New()
        End Sub

    End Class

End Namespace
