Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Has no properties; instances carry no data beyond their type.
    ''' </summary>
    Public Class PolledDataTranslation


        Public Sub New()
        End Sub

    End Class

End Namespace
