Namespace Global.Brinofen.External.BusinessObjects

    Public Class ExtLinkCustomerInformationExternalEntity

        Public Property ExternalEntityID As Integer
        Public Property CustomerInformationID As Long

        Public Sub New()
        End Sub

    End Class

End Namespace
