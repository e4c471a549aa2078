Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A plain list of data-correction entries with no reader constructor.
    ''' </summary>
    Public Class TransactionDataCorrectionList
        Inherits List(Of TransactionDataCorrection)

        Public Sub New()
        End Sub

    End Class

End Namespace
