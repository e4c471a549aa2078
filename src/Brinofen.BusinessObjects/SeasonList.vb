Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Has only a parameterless constructor, so seasons are added after creation.
    ''' </summary>
    Public Class SeasonList
        Inherits List(Of Season)

        Public Sub New()
        End Sub

    End Class

End Namespace
