Namespace Global.Brinofen.BusinessObjects

    Public Class ImportRecordResult

        Public Property ImportSuccessfull As Boolean
        ''' <summary>
        ''' Independent of ImportSuccessfull, so the two flags can be set in any combination.
        ''' </summary>
        Public Property StopProcessing As Boolean

    End Class

End Namespace
