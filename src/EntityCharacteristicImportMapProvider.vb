Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.BaseSystem.Characteristics
Imports Brinofen.BusinessObjects.Constants
Imports Brinofen.BusinessObjects.Enums
Imports Brinofen.Services.BaseSystem.Characteristics
Imports Brinofen.Services.LabourService

''' <summary>
''' Maps store attribute files: a store number, then six hierarchy name/value pairs and six
''' attribute name/value pairs.
''' </summary>
Public Class EntityCharacteristicImportMapProvider
    Inherits ImportMapBaseProvider

    Public Overrides Function CreateEmptyRecord() As BusinessObjects.IImportable
        Return New EntityCharacteristicImport(EntityCharacteristicImport.Empty)
    End Function

    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As Brinofen.BusinessObjects.IImportable
        Dim importRecord As New Brinofen.BusinessObjects.EntityCharacteristicImport(dictionary)
        PopulateRecordInternals(importRecord)
        Return importRecord
    End Function

    ''' <summary>
    ''' Nothing is prepared before this import starts, so existing characteristics are kept.
    ''' </summary>
    Public Overrides Sub InitialiseImportProcess()
    End Sub

    ''' <summary>
    ''' Columns alternate name then value. Level N's name sits at 2N-1 and its value at 2N, and
    ''' attribute N's name sits at 11+2N. For example, HierarchicalLevel1Name is at 1 and
    ''' Attribute1Name is at 13.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, Integer))
        mapping.Clear()

        '  Add in the actual mapping details.
        mapping.Add("StoreNumber", 0)
        mapping.Add("HierarchicalLevel1Name", 1)
        mapping.Add("HierarchicalLevel1Value", 2)
        mapping.Add("HierarchicalLevel2Name", 3)
        mapping.Add("HierarchicalLevel2Value", 4)
        mapping.Add("HierarchicalLevel3Name", 5)
        mapping.Add("HierarchicalLevel3Value", 6)
        mapping.Add("HierarchicalLevel4Name", 7)
        mapping.Add("HierarchicalLevel4Value", 8)
        mapping.Add("HierarchicalLevel5Name", 9)
        mapping.Add("HierarchicalLevel5Value", 10)
        mapping.Add("HierarchicalLevel6Name", 11)
        mapping.Add("HierarchicalLevel6Value", 12)
        mapping.Add("Attribute1Name", 13)
        mapping.Add("Attribute1Value", 14)
        mapping.Add("Attribute2Name", 15)
        mapping.Add("Attribute2Value", 16)
        mapping.Add("Attribute3Name", 17)
        mapping.Add("Attribute3Value", 18)
        mapping.Add("Attribute4Name", 19)
        mapping.Add("Attribute4Value", 20)
        mapping.Add("Attribute5Name", 21)
        mapping.Add("Attribute5Value", 22)
        mapping.Add("Attribute6Name", 23)
        mapping.Add("Attribute6Value", 24)
    End Sub

    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)

        'Perform the sort of lookups that would normally happen in the constructor
        'for Xml and dictionary imports. For position based imports validation occurs in two
        'passes, first populating all the values, and then validating the object based on the values
        Dim characteristics As EntityCharacteristicImport = DirectCast(importRecord, EntityCharacteristicImport)

        ' A blank store number skips the lookup.
        If Not String.IsNullOrEmpty(characteristics.StoreNumber) Then
            ' A zero lookup result is stored as is and is not turned into Long.MinValue as the
            ' traffic map does.
            characteristics.EntityID = EntityService.GetEntityIDByStoreNumber(characteristics.StoreNumber)
        End If

        characteristics = Nothing

    End Sub

    ''' <summary>
    ''' Delete existing charactierstics
    ''' </summary>
    ''' <remarks>we may reuse this if we decide to get to the 'what the characteristics should be to begin with status, currently this risks a complete dumb wipeout of existing characteristics</remarks>
    Private Sub DeleteEntityCharacteristics()
        ' Removes every characteristic of this type, not only those for stores named in the
        ' file.
        CharacteristicService.DeleteAllCharacteristics(Characteristic.CharacteristicType.EDW_Base_Entity_Attribute)
    End Sub

End Class
