Namespace Interfaces
    Public Interface ICharacteristicService
        ''' <summary>
        ''' Checks one sales item against one characteristic value.
        ''' </summary>
        Function SalesItemHasCharacteristicValue(salesItemID As System.Int64, characteristicValueID As System.Int32) As System.Boolean
        Function ListCharacteristicValuesByNameStartingWith(name As String) As Brinofen.BusinessObjects.BaseSystem.Characteristics.CharacteristicValueList
        ''' <summary>
        ''' Lookup by name returns an Int64 ID, while the other members take Int32 IDs.
        ''' </summary>
        Function GetCharacteristicIdByName(name As String) As System.Int64
        Function GetCharacteristicValues(characteristicId As Int32) As Brinofen.BusinessObjects.BaseSystem.Characteristics.CharacteristicValueList
        ''' <summary>
        ''' Goes the other way from GetCharacteristicValues: from a value ID to the characteristic
        ''' it belongs to.
        ''' </summary>
        Function GetCharacteristicByCharacteristicValueId(characteristicValueId As Int32) As Brinofen.BusinessObjects.BaseSystem.Characteristics.Characteristic
        ''' <summary>
        ''' The IDs arrive as one String, which the implementation has to interpret.
        ''' </summary>
        Function ListCharacteristicValuesByIds(characteristicValues As String) As Brinofen.BusinessObjects.BaseSystem.Characteristics.CharacteristicValueList
    End Interface
End Namespace
