Namespace Global.Brinofen.BusinessObjects.DataValidation

    ''' <summary>
    ''' A plain List of Validation with no members of its own.
    ''' </summary>
    Public Class ValidationList
        Inherits List(Of Validation)

        Public Sub New()
        End Sub

    End Class

End Namespace
