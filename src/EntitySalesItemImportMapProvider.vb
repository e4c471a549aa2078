' Maps entity sales item imports from positional, named and XML sources onto EntitySalesItemImport
' records. CreateRecord builds a record from a field dictionary, then PopulateRecordInternals
' resolves its item code, store number and zone name to database IDs and turns text flags into 1
' values. The three mapping initialisers list the same seven fields. They must stay in step with
' each other and with the record's properties.
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports System.Text
Public Class EntitySalesItemImportMapProvider
    Inherits ImportMapBaseProvider


    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As BusinessObjects.IImportable
        Dim importRecord As New EntitySalesItemImport(dictionary)
        PopulateRecordInternals(importRecord)
        Return importRecord
    End Function

    ''' <summary>
    ''' Sets the column index of each field for positional input, with ItemCode first. Clear comes
    ''' first because Dictionary.Add throws on a key that is already present.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, Integer))
        mapping.Clear()

        mapping.Add("ItemCode", 0)
        mapping.Add("Zone", 1)
        mapping.Add("StoreNumber", 2)
        mapping.Add("Status", 3)
        mapping.Add("UnitSellingPrice", 4)
        mapping.Add("Taxable", 5)
        mapping.Add("Waste", 6)

    End Sub

    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, String))

        mapping.Clear()

        mapping.Add("ItemCode", "ItemCode")
        mapping.Add("Zone", "Zone")
        mapping.Add("StoreNumber", "StoreNumber")
        mapping.Add("Status", "Status")
        mapping.Add("UnitSellingPrice", "UnitSellingPrice")
        mapping.Add("Taxable", "Taxable")
        mapping.Add("Waste", "Waste")

    End Sub

    ''' <summary>
    ''' MapsTo gives the record property each element fills. UnitSellingPrice is the only Decimal
    ''' field; the rest are strings.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)

        'Load the xml mapping
        Dim sb As New StringBuilder()
        With sb
            .Append("   <EntitySalesItem MapsTo=""EntitySalesItem"" NodeType=""Element"" ElementType=""Complex"" DataType=""List (Of EntitySalesItemImport)"">")
            .Append("   <ItemCode MapsTo=""ItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Zone MapsTo=""Zone"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <StoreNumber MapsTo=""StoreNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Status MapsTo=""Status"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <UnitSellingPrice MapsTo=""UnitSellingPrice"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal"" />")
            .Append("   <Taxable MapsTo=""Taxable"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Waste MapsTo=""Waste"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   </EntitySalesItem>")
        End With

        ' LoadXml replaces whatever the passed document held before.
        mapping.LoadXml(sb.ToString())
    End Sub


    Public Overrides Function CreateEmptyRecord() As BusinessObjects.IImportable
        Return New BusinessObjects.EntitySalesItemImport(EntitySalesItemImport.Empty)
    End Function

    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As BusinessObjects.IImportable)

        Dim entitySalesItemImport As EntitySalesItemImport = CType(importRecord, EntitySalesItemImport)

        ' An unknown item code leaves SalesItemID unset and raises no error here.
        If Not String.IsNullOrEmpty(entitySalesItemImport.ItemCode) Then
            Dim salesItem As SalesItem = SalesItemService.GetBySalesItemCode(entitySalesItemImport.ItemCode, Nothing)
            If salesItem IsNot Nothing Then
                entitySalesItemImport.SalesItemID = CType(salesItem.SalesItemID, Long)
            End If
        End If

        If Not String.IsNullOrEmpty(entitySalesItemImport.StoreNumber) Then
            ' Looked up whenever a store number is given, even if a zone is also supplied.
            entitySalesItemImport.EntityID = CType(EntityService.GetEntityIDByStoreNumber(entitySalesItemImport.StoreNumber), Long)
        End If

        If Not String.IsNullOrEmpty(entitySalesItemImport.Zone) Then
            Dim zone As Zone = ZoneService.GetZoneByName(entitySalesItemImport.Zone)
            If zone IsNot Nothing Then
                entitySalesItemImport.ZoneID = CType(zone.ZoneId, Integer)
            End If
        End If
        ' Exact, case-sensitive matches, so "active" or "Y" does not set InUse here. Values that
        ' do not match leave InUse unchanged.
        If entitySalesItemImport.Status = "A" Or entitySalesItemImport.Status = "1" Or entitySalesItemImport.Status = "Active" Then
            entitySalesItemImport.InUse = 1
        End If
        If entitySalesItemImport.Taxable = "Y" Then
            entitySalesItemImport.IsTaxable = 1
        End If

        ' A blank Waste value becomes "N" so later steps see an explicit value; only an exact "Y"
        ' sets IsWaste.
        If String.IsNullOrEmpty(entitySalesItemImport.Waste) Then
            entitySalesItemImport.Waste = "N"
        ElseIf entitySalesItemImport.Waste = "Y" Then
            entitySalesItemImport.IsWaste = 1
        End If

    End Sub

End Class
