Namespace Global.Brinofen.External.BusinessObjects

    ''' <summary>Links a customer information record to the entity of an external system.</summary>
    Public Class ExtLinkCustomerInformationExternalEntity

        Public Property ExternalEntityID As Integer
        Public Property CustomerInformationID As Long

        Public Sub New()
        End Sub

    End Class

End Namespace
