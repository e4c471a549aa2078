' Exposes characteristic lookups through ICharacteristicService, registered with StructureMap
' under that name so callers can resolve it from the container. One method queries the data layer
' directly and turns its scalar into a Boolean. The others forward to the shared
' CharacteristicService methods.
Imports StructureMap
Imports Brinofen.Services.Interfaces
Imports Brinofen.BusinessObjects.BaseSystem.Characteristics

Namespace BaseSystem.Characteristics
    <Pluggable("ICharacteristicService")>
    Public Class CharacteristicServiceWrapper
        Implements ICharacteristicService

        Public Function SalesItemHasCharacteristicValue(salesItemID As System.Int64, characteristicValueID As System.Int32) As System.Boolean Implements Brinofen.Services.Interfaces.ICharacteristicService.SalesItemHasCharacteristicValue

            Dim hasValue As Boolean = False

            Try
                ' Any result above zero counts as a match; zero or a negative result gives False.
                hasValue = Brinofen.Data.CharacteristicData.qryRENVATECSalesItemCharacteristic_HasValue_Scalar(salesItemID, characteristicValueID, Nothing) > 0

            Catch ex As Exception
                ' When the policy swallows the error, hasValue keeps its False default, so a
                ' failed lookup reads as "no value" rather than an error.
                If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return hasValue

        End Function

        Public Function ListCharacteristicValuesByNameStartingWith(name As String) As Brinofen.BusinessObjects.BaseSystem.Characteristics.CharacteristicValueList _
            Implements Brinofen.Services.Interfaces.ICharacteristicService.ListCharacteristicValuesByNameStartingWith

            ' This has no exception handling of its own, unlike SalesItemHasCharacteristicValue,
            ' so errors come straight from CharacteristicService.
            Return CharacteristicService.ListCharacteristicValuesByNameStartingWith(name)

        End Function

        Public Function GetCharacteristicIdByName(name As String) As System.Int64 Implements Brinofen.Services.Interfaces.ICharacteristicService.GetCharacteristicIdByName
            Return CharacteristicService.GetCharacteristicIdByName(name)
        End Function

        Public Function GetCharacteristicValues(characteristicId As Int32) As Brinofen.BusinessObjects.BaseSystem.Characteristics.CharacteristicValueList Implements Brinofen.Services.Interfaces.ICharacteristicService.GetCharacteristicValues
            ' The interface only takes the ID, so Nothing fills the second argument.
            Return CharacteristicService.GetCharacteristicValues(characteristicId, Nothing)
        End Function

        Public Function GetCharacteristicByCharacteristicValueId(characteristicValueId As Int32) As Brinofen.BusinessObjects.BaseSystem.Characteristics.Characteristic Implements Brinofen.Services.Interfaces.ICharacteristicService.GetCharacteristicByCharacteristicValueId
            Return CharacteristicService.GetCharacteristicByCharacteristicValueId(characteristicValueId)
        End Function

        Public Function ListCharacteristicValuesByIds(characteristicValues As String) As Brinofen.BusinessObjects.BaseSystem.Characteristics.CharacteristicValueList Implements Brinofen.Services.Interfaces.ICharacteristicService.ListCharacteristicValuesByIds
            ' The IDs arrive as one string and are passed on unparsed.
            Return CharacteristicService.ListCharacteristicValuesByIds(characteristicValues)
        End Function
    End Class
End Namespace
