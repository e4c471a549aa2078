Namespace Global.Brinofen.BusinessObjects.BaseSystem.Characteristics

    <Serializable()>
    Public Class Characteristic

        Public Property CharacteristicID As Long
        Public Property Name As String

        ''' <summary>
        ''' Explicit values 1 to 3 keep each member's number fixed; 0 is no member, so an unset
        ''' CharacteristicType variable matches none of them.
        ''' </summary>
        Public Enum CharacteristicType
            SalesItem = 1
            ItemPartNumber = 2
            EDW_Base_Entity_Attribute = 3
        End Enum

    End Class

End Namespace
