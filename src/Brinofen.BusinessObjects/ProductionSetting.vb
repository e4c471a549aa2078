Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Has no properties; only a parameterless constructor is declared.
    ''' </summary>
    Public Class ProductionSetting


        Public Sub New()
        End Sub

    End Class

End Namespace
