Namespace Global.Brinofen.BusinessObjects.BaseSystem.Characteristics

    ''' <summary>
    ''' Adds nothing to List(Of EntityCharacteristic); VB supplies its only constructor, the
    ''' parameterless one.
    ''' </summary>
    Public Class EntityCharacteristicList
        Inherits List(Of EntityCharacteristic)

    End Class

End Namespace
