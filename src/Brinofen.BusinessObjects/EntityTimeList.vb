Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Unlike the other lists here, it inherits DataTable, not List of EntityTime.
    ''' </summary>
    Public Class EntityTimeList
        Inherits DataTable

    End Class

End Namespace
