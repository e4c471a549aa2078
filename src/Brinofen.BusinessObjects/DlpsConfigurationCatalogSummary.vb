Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Has no members of its own, so an instance holds nothing beyond Object.
    ''' </summary>
    Public Class DlpsConfigurationCatalogSummary

    End Class

End Namespace
