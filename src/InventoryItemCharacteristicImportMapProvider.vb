' Maps 26-column inventory item characteristic rows into records and resolves the item code to an
' ItemID. Positional rows use the layout in InitialisePositionMapping. Dictionary input goes
' through CreateRecord, so both paths finish with the same lookup in PopulateRecordInternals.
' Values are only gathered here and are checked afterwards in a separate validation pass.
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.BaseSystem.Characteristics
Imports Brinofen.BusinessObjects.Enums
Imports Brinofen.Services.BaseSystem.Characteristics

Public Class InventoryItemCharacteristicImportMapProvider
    Inherits ImportMapBaseProvider

    Public Overrides Function CreateEmptyRecord() As BusinessObjects.IImportable
        Return New InventoryItemCharacteristicImport(InventoryItemCharacteristicImport.Empty)
    End Function

    ''' <summary>
    ''' The dictionary constructor fills in the values, and then the shared lookup adds the ItemID,
    ''' so dictionary records end up resolved the same way as positional ones.
    ''' </summary>
    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As Brinofen.BusinessObjects.IImportable
        Dim importRecord As New Brinofen.BusinessObjects.InventoryItemCharacteristicImport(dictionary)
        PopulateRecordInternals(importRecord)
        Return importRecord
    End Function

    ''' <summary>
    ''' No preparation is needed before rows are read.
    ''' </summary>
    Public Overrides Sub InitialiseImportProcess()
    End Sub

    ''' <summary>
    ''' After code and description in columns 0 and 1, hierarchical level N has its name at 2N and
    ''' its value at 2N+1, and attribute N has its name at 12+2N and its value at 13+2N. For
    ''' example, Attribute3Name is 12+6=18 and Attribute3Value is 19.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, Integer))
        mapping.Clear()

        '  Add in the actual mapping details.
        mapping.Add("InventoryItemCode", 0)
        mapping.Add("InventoryItemDescription", 1)
        mapping.Add("HierarchicalLevel1Name", 2)
        mapping.Add("HierarchicalLevel1Value", 3)
        mapping.Add("HierarchicalLevel2Name", 4)
        mapping.Add("HierarchicalLevel2Value", 5)
        mapping.Add("HierarchicalLevel3Name", 6)
        mapping.Add("HierarchicalLevel3Value", 7)
        mapping.Add("HierarchicalLevel4Name", 8)
        mapping.Add("HierarchicalLevel4Value", 9)
        mapping.Add("HierarchicalLevel5Name", 10)
        mapping.Add("HierarchicalLevel5Value", 11)
        mapping.Add("HierarchicalLevel6Name", 12)
        mapping.Add("HierarchicalLevel6Value", 13)
        mapping.Add("Attribute1Name", 14)
        mapping.Add("Attribute1Value", 15)
        mapping.Add("Attribute2Name", 16)
        mapping.Add("Attribute2Value", 17)
        mapping.Add("Attribute3Name", 18)
        mapping.Add("Attribute3Value", 19)
        mapping.Add("Attribute4Name", 20)
        mapping.Add("Attribute4Value", 21)
        mapping.Add("Attribute5Name", 22)
        mapping.Add("Attribute5Value", 23)
        mapping.Add("Attribute6Name", 24)
        mapping.Add("Attribute6Value", 25)
    End Sub


    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)

        'Perform the sort of lookups that would normally happen in the constructor
        'for Xml and dictionary imports. For position based imports validation occurs in two
        'passes, first populating all the values, and then validating the object based on the values
        Dim characteristics As InventoryItemCharacteristicImport = DirectCast(importRecord, InventoryItemCharacteristicImport)

        ' With a blank item code the lookup is skipped and ItemID keeps whatever value the
        ' constructor gave it.
        If Not String.IsNullOrEmpty(characteristics.InventoryItemCode) Then
            characteristics.ItemID = ItemService.GetByItemCode_Reader(characteristics.InventoryItemCode, Nothing).ItemID
        End If

        characteristics = Nothing

    End Sub

    ''' <summary>
    ''' Removes every characteristic of the ItemPartNumber type, not just the ones named in the
    ''' imported file.
    ''' </summary>
    Private Sub DeleteInventoryItemCharacteristics()
        CharacteristicService.DeleteAllCharacteristics(Characteristic.CharacteristicType.ItemPartNumber)
    End Sub

End Class
