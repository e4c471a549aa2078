Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A plain list of SalesStatistics with no reader constructor. Callers add items themselves.
    ''' </summary>
    Public Class SalesStatisticsList
        Inherits List(Of SalesStatistics)

        Public Sub New()
        End Sub

    End Class

End Namespace
