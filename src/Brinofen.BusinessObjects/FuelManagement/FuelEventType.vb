Namespace Global.Brinofen.BusinessObjects.FuelManagement

    Public Class FuelEventType

        ''' <summary>The device a fuel event was raised on (PumpEvent, TankEvent).</summary>
        Public Enum FuelEventTypeEnum
            Pump = 1
            Tank = 2
        End Enum

    End Class

End Namespace
