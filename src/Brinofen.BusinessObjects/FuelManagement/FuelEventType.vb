Namespace Global.Brinofen.BusinessObjects.FuelManagement

    Public Class FuelEventType

        Public Enum FuelEventTypeEnum
        End Enum

    End Class

End Namespace
