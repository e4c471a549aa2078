' Turns one parsed enterprise-order record into a form ready for import. CreateRecord builds the
' record from a field dictionary, then PopulateRecordInternals looks up database IDs for the store
' numbers, item codes and vendor code. It crosses those IDs into a quantity lookup keyed by
' (entity ID, item ID), which the order import provider reads when it fills detail rows.
Imports Brinofen.BusinessObjects
Imports Brinofen.Core.Services
Imports Brinofen.BusinessObjects.Core

Public Class EnterpriseOrderImportMapProvider
	Inherits ImportMapBaseProvider

	Public Overrides Function CreateEmptyRecord() As IImportable
		Return New EnterpriseOrderImport(EnterpriseOrderImport.Empty)
	End Function

	Public Overrides Function CreateRecord(ByVal dictionary As IDictionary) As IImportable
		Dim importRecord = New EnterpriseOrderImport(dictionary)
		PopulateRecordInternals(importRecord)
		Return importRecord
	End Function

	''' <summary>
	''' Clearing first matters because Dictionary.Add throws on a key that is already present, so a
	''' reused mapping would fail instead of being reset.
	''' </summary>
	Public Overrides Sub InitialiseCrossTabPositionMapping(ByVal mapping As Dictionary(Of String, KeyValuePair(Of Integer, Integer)))
		mapping.Clear()

		'Column Headers
		mapping.Add("VendorCode", New KeyValuePair(Of Integer, Integer)(0, 0))
		mapping.Add("OrderDate", New KeyValuePair(Of Integer, Integer)(0, 1))
		mapping.Add("DeliveryDate", New KeyValuePair(Of Integer, Integer)(0, 2))
		mapping.Add("CutoffTime", New KeyValuePair(Of Integer, Integer)(0, 3))

		'Row Headers
		mapping.Add("StoreNumber", New KeyValuePair(Of Integer, Integer)(1, 0))

		mapping.Add("Quantity", New KeyValuePair(Of Integer, Integer)(2, 0))
		mapping.Add("ItemCode", New KeyValuePair(Of Integer, Integer)(3, 0))
		mapping.Add("ItemDescription", New KeyValuePair(Of Integer, Integer)(3, 1))
	End Sub

	Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
		Dim EOImport = DirectCast(importRecord, EnterpriseOrderImport)

		EOImport.EntityID = New Dictionary(Of String, Int64)
		EOImport.ItemID = New Dictionary(Of String, Int64)
		EOImport.EntityItemQuantity = New Dictionary(Of KeyValuePair(Of Int64, Int64), String)

		' Each store number maps to its entity ID, or to 0 when it is blank or not found; a
		' repeated store number overwrites its own entry.
		Dim stroreID As Int64 = 0
		If EOImport.StoreNumber IsNot Nothing Then
			For Each store In EOImport.StoreNumber
				stroreID = 0

				If Not String.IsNullOrEmpty(store) Then
					Dim entity = EntityService.GetEntityByEntityID(EntityService.GetEntityIDByStoreNumber(store), True)
					stroreID = If(entity Is Nothing, 0, entity.EntityID)
				End If

				EOImport.EntityID(store) = stroreID
			Next
		End If

		Dim itemID As Int64 = 0
		If EOImport.ItemCode IsNot Nothing Then
			For Each item In EOImport.ItemCode
				itemID = 0
				If Not String.IsNullOrEmpty(item) Then
					Dim mItem = ItemService.GetByItemCode_Reader(item, Nothing)
					itemID = If(mItem Is Nothing, 0, mItem.ItemID)
				End If

				EOImport.ItemID(item) = itemID
			Next
		End If

		' Int64.MinValue marks a vendor that has not been resolved yet; any other value, including
		' 0, is kept.
		If EOImport.VendorID = Int64.MinValue Then
			If Not String.IsNullOrEmpty(EOImport.VendorCode) Then
				Dim vendor = VendorService.GetVendorByVendorCode(EOImport.VendorCode)
				EOImport.VendorID = If(vendor Is Nothing, 0, vendor.VendorID)
			Else
				EOImport.VendorID = 0
			End If
		End If

		' Quantity(i)(j) is read using the first index of the store number and of the item code,
		' so a repeated code always reads its first row or column. Stores or items that resolved
		' to 0 share a key, and the last one written wins.
		For Each item In EOImport.ItemID
			For Each store In EOImport.EntityID
				Dim qtKey As KeyValuePair(Of Int64, Int64) = New KeyValuePair(Of Int64, Int64)(store.Value, item.Value)
				Dim itemCode As String = item.Key
				Dim storeNumber As String = store.Key

				EOImport.EntityItemQuantity(qtKey) = EOImport.Quantity(EOImport.StoreNumber.IndexOf(storeNumber))(EOImport.ItemCode.IndexOf(itemCode))
			Next
		Next

		' Only the local reference is cleared; the record keeps its populated dictionaries for the
		' caller.
		EOImport = Nothing
	End Sub
End Class
