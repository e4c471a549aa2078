Namespace Global.Brinofen.BusinessObjects.DataValidation

    ''' <summary>
    ''' A plain List of ValidationDetail, adding no members of its own.
    ''' </summary>
    Public Class ValidationDetailList
        Inherits List(Of ValidationDetail)

        Public Sub New()
        End Sub

    End Class

End Namespace
