' Turns imported rows into sales item characteristic records for the import framework, and tells
' the framework which column holds each field. CreateRecord builds a record from a field
' dictionary, then resolves the sales item's ID from its code. The column layout is a code and
' description, then seven hierarchical name/value pairs, then six attribute name/value pairs.
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.BaseSystem.Characteristics
Imports Brinofen.Common.Constants
Imports Brinofen.Services.Common.Extensions
Imports Brinofen.Services.BaseSystem.Characteristics
Imports Brinofen.Services.Catalog



Public Class SalesItemCharacteristicImportMapProvider : Inherits ImportMapBaseProvider

    Public Overrides Function CreateEmptyRecord() As IImportable
        ' This record is built from the type's Empty value instead of a dictionary, so no sales
        ' item lookup runs for it.
        Return New SalesItemCharacteristicImport(SalesItemCharacteristicImport.Empty)
    End Function

    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Dim record As New SalesItemCharacteristicImport(dictionary)
        ' Resolves the sales item ID straight away, so a record built from a dictionary carries
        ' the ID whenever its code matches an existing sales item.
        PopulateRecordInternals(record)

        Return record
    End Function

    ''' <summary>
    ''' Init the process.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub InitialiseImportProcess()

    End Sub

    ''' <summary>
    ''' Initialises the escaped field to string position matching
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))

        ' Clearing first lets the same dictionary be initialised again without Add throwing on
        ' duplicate keys.
        mapping.Clear()

        mapping.Add("SalesItemCode", 0)
        mapping.Add("SalesItemDescription", 1)
        ' Names and values alternate, so hierarchical level N has its name at 2N and its value at
        ' 2N+1; level 3, for example, uses 6 and 7.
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
        mapping.Add("HierarchicalLevel7Name", 14)
        mapping.Add("HierarchicalLevel7Value", 15)
        ' Attributes carry on the pairing after position 15, so attribute N's name is at 14+2N;
        ' attribute 1 sits at 16 and attribute 6 at 26.
        mapping.Add("Attribute1Name", 16)
        mapping.Add("Attribute1Value", 17)
        mapping.Add("Attribute2Name", 18)
        mapping.Add("Attribute2Value", 19)
        mapping.Add("Attribute3Name", 20)
        mapping.Add("Attribute3Value", 21)
        mapping.Add("Attribute4Name", 22)
        mapping.Add("Attribute4Value", 23)
        mapping.Add("Attribute5Name", 24)
        mapping.Add("Attribute5Value", 25)
        mapping.Add("Attribute6Name", 26)
        mapping.Add("Attribute6Value", 27)

    End Sub

    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        Dim lImportRecord = CType(importRecord, SalesItemCharacteristicImport)
        'find the Sales Item by code
        If (Not String.IsNullOrEmpty(lImportRecord.SalesItemCode)) Then
            ' If no sales item matches the code, SalesItemID keeps whatever value it already had.
            Dim lSalesItem = SalesItemService.GetBySalesItemCode(lImportRecord.SalesItemCode, Nothing)

            If (lSalesItem IsNot Nothing) Then
                lImportRecord.SalesItemID = lSalesItem.SalesItemID
            End If
        End If
        lImportRecord = Nothing
    End Sub

    ''' <summary>
    ''' Delete all sales item characteristics
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DeleteSalesItemCharacteristics()
        ' Removes every characteristic of the SalesItem type, not only those belonging to rows in
        ' the current import.
        CharacteristicService.DeleteAllCharacteristics(Characteristic.CharacteristicType.SalesItem)
    End Sub

End Class
