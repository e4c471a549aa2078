Namespace Global.Brinofen.BusinessObjects.BaseSystem.Characteristics

    ''' <summary>
    ''' Filled by setting both properties; unlike most classes here, it has no reader constructor.
    ''' </summary>
    Public Class EntityCharacteristic

        Public Property EntityID As Long
        Public Property CharacteristicValueID As Integer

    End Class

End Namespace
