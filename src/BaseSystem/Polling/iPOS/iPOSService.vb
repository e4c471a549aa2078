Option Strict Off

Imports Brinofen.BusinessObjects.BaseSystem.Polling
Imports RENVATEC.Utilities
Imports System.Collections.Generic
Imports Brinofen.Services.BaseSystem.Characteristics
Imports RENVATEC.Utilities.General
Imports Brinofen.BusinessObjects.BaseSystem.Polling.iPOS
Imports Brinofen.Shared.Contracts
Imports Brinofen.Common
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports System.Web.Caching

Namespace BaseSystem.Polling.iPOS
	''' <summary>
	''' Stateless shared wrapper over the IPOSData routines. Every method calls its data routine
	''' inside a Try, and the original exception propagates only when the "Service Policy" handler
	''' asks for a rethrow. Otherwise the error is swallowed and the method falls through to its
	''' default result: Nothing for lookups, -1 for writes.
	''' </summary>
	Public Class iPOSService

#Region " Properties"
#End Region 'Properties

#Region " Fields"
#End Region 'Fields

#Region " Methods"

		Public Shared Function ListProducts(ByVal entityID As Integer) As ProductList
			Dim products As ProductList = Nothing
			Try
				' ProductList is built from the open reader inside Using, which closes the reader
				' as soon as construction returns.
				Using reader As IDataReader = Data.IPOSData.qryMMSIPOSProducts_List_Reader(entityID)
					products = New ProductList(reader)
				End Using
			Catch ex As Exception
				If ExceptionPolicy.HandleException(ex, "Service Policy") Then
					Throw
				End If
			End Try
			Return products
		End Function 'ListProducts

		Public Shared Function ListStaff(ByVal entityID As Integer) As StaffList
			Dim staffData As StaffList = Nothing
			Try
				Using reader As IDataReader = Data.IPOSData.qryMMSIPOSStaff_List_Reader(entityID)
					staffData = New StaffList(reader, True)
				End Using
			Catch ex As Exception
				If ExceptionPolicy.HandleException(ex, "Service Policy") Then
					Throw
				End If
			End Try
			' This guard is needed because a swallowed exception leaves staffData as Nothing;
			' after a successful load, each returned Staff gets its POS security detail fields
			' set.
			If staffData IsNot Nothing Then
				For Each iposStaff As Staff In staffData
					iposStaff.SetPosSecurityDetailFields()
				Next
			End If
			Return staffData
		End Function 'ListStaff

		Public Shared Function GetIposStaffByUserID(ByVal userID As Long) As Staff
			Dim staff As Staff = Nothing
			Try
				Using reader As IDataReader = Data.IPOSData.qryMMSIPOSStaff_GetByUserID_Reader(userID)
					' Only the first row is used, so extra rows for the same user are ignored, and
					' no row leaves the result as Nothing.
					If reader.Read Then
						staff = New Staff(reader, True)
					End If
				End Using
			Catch ex As Exception
				If ExceptionPolicy.HandleException(ex, "Service Policy") Then
					Throw
				End If
			End Try

			If Not (staff Is Nothing) Then
				staff.SetPosSecurityDetailFields()
			End If

			Return staff
		End Function 'GetIposStaffByUserID

		Public Shared Function GetIposStaffListByUserID(ByVal userID As Long) As StaffList
			Dim staff As StaffList = Nothing
			Try
				Using reader As IDataReader = Data.IPOSData.qryMMSIPOSStaff_GetByUserID_Reader(userID)
					staff = New StaffList(reader, True)
				End Using
			Catch ex As Exception
				If ExceptionPolicy.HandleException(ex, "Service Policy") Then
					Throw
				End If
			End Try

			' Nothing here means the load failed and the policy swallowed the error.
			If staff Is Nothing Then
				Return staff
			End If

			' With no stored row, a placeholder Staff carrying only the user ID is added, so a
			' successful lookup never returns an empty list; e.g. user 42 with no iPOS record
			' yields a one-item list whose UserID is 42.
			If staff.Count = 0 Then
				Dim newStaff As New Staff

				newStaff.UserID = userID
				staff.Add(newStaff)
			End If

			' This loop also runs for the placeholder, so it gets the same security detail setup
			' as loaded rows.
			For Each iposUser As Staff In staff
				iposUser.SetPosSecurityDetailFields()
			Next
			Return staff
		End Function 'GetIposStaffListByUserID

		Public Shared Function InsertUpdateIposStaffByUserID(ByVal staff As Staff, Optional ByVal transaction As System.Data.SqlClient.SqlTransaction = Nothing) As Integer
			' -1 is returned when the save throws and the policy does not rethrow.
			Dim results As Integer = -1
			Try
				With staff
					' An empty or Nothing PosSecurity is filled in by CalculatePosSecurity before
					' the save; a non-empty value is sent unchanged.
					If String.IsNullOrEmpty(.PosSecurity) Then
						staff.CalculatePosSecurity()
					End If
					' The optional transaction is passed straight through to the data routine, so
					' callers can enlist this write in their own SqlTransaction.
					results = Data.IPOSData.qryMMSIPOSStaff_InsertUpdate(.UserID, .Administrator, .PosSecurity, .BackOfficePassword, .BackOfficePasswordExpires, .ClockOperator, .ClockPassword, .ClockState, .LabourRate, .LabourSalary, .LabourDeptKey, .EagleDriver, .TFN, .AvailabilityLunch, .AvailabilityDinner, .Notes, .CommissionRate, .AvailabilityBreakfast, IsSystemUser:=.IsSystemUser, trans:=transaction)
				End With
			Catch ex As Exception
				If ExceptionPolicy.HandleException(ex, "Service Policy") Then
					Throw
				End If
			End Try
			Return results
		End Function 'InsertUpdateIposStaffByUserID

		Public Shared Function UpdateIposStaffBackOfficePassword(ByVal staff As Staff) As Integer
			Dim results As Integer = -1
			Try
				With staff
					' Only the user ID and back-office password are sent; no other Staff field is
					' written by this call.
					results = Data.IPOSData.qryMMSIPOSStaff_UpdateBackOfficePassword(.UserID, .BackOfficePassword)
				End With
			Catch ex As Exception
				If ExceptionPolicy.HandleException(ex, "Service Policy") Then
					Throw
				End If
			End Try
			Return results
		End Function 'UpdateIposStaffBackOfficePassword

		Public Shared Function TerminateUser(ByVal s As Staff) As Integer
			Dim results As Integer = -1

			Try
				' Only the UserID of s is used.
				results = Data.IPOSData.qryMMSIPOSStaff_TerminateUser(s.UserID)
			Catch ex As Exception
				If ExceptionPolicy.HandleException(ex, "Service Policy") Then
					Throw
				End If
			End Try

			Return results
		End Function

		Public Shared Function DeleteIposStaffByUserID(ByVal staff As Staff) As Integer
			Dim results As Integer = -1
			Try
				results = Data.IPOSData.qryMMSIPOSStaff_DeleteByUserID(staff.UserID)
			Catch ex As Exception
				If ExceptionPolicy.HandleException(ex, "Service Policy") Then
					Throw
				End If
			End Try
			Return results
		End Function 'DeleteIposStaffByUserID

		Public Shared Function GetIposProductBySalesItemId(ByVal salesItemID As Long) As Product
			Dim product As Product = Nothing
			Try
				Using reader As IDataReader = Data.IPOSData.qryMMSIPOSProducts_GetBySalesItemID_Reader(salesItemID)
					If reader.Read Then
						product = New Product(reader)
					End If
				End Using
			Catch ex As Exception
				If ExceptionPolicy.HandleException(ex, "Service Policy") Then
					Throw
				End If
			End Try
			Return product
		End Function 'GetIposProductBySalesItemId

		''' <summary>
		''' Keeps a shared product dictionary in ServiceCache with an absolute 60-minute expiry and
		''' no sliding expiry, filling it one sales item at a time as lookups miss.
		''' </summary>
		Public Shared Function GetCachedIposProductBySalesItemId(ByVal salesItemID As Long) As Product

			Dim product As Product = Nothing

			Try

				' The cache is read with an empty key, so every caller shares the same dictionary.
				Dim iposProducts As IDictionary(Of Long, Product) = ServiceCache.GetIPOSProduct("")

				If iposProducts Is Nothing Then
					' The new dictionary is inserted into the cache before use, so entries added
					' below land in the cached instance.
					iposProducts = New ThreadSafeDictionary(Of Long, Product)
					ServiceCache.InsertIPOSProduct(iposProducts, Nothing, DateTime.UtcNow.AddMinutes(60), Cache.NoSlidingExpiration, "")
				End If

				' A miss queries the database and stores the result even when no row is found. A
				' missing sales item is therefore cached as Nothing, and later calls return
				' Nothing without querying until the cache entry expires.
				If iposProducts.TryGetValue(salesItemID, product) = False Then ' Not Found
					Using reader As IDataReader = Data.IPOSData.qryMMSIPOSProducts_GetBySalesItemID_Reader(salesItemID)
						If reader.Read() Then
							product = New Product(reader)
						End If
					End Using

					' Indexer assignment adds or overwrites, so two callers storing the same key
					' do not raise a duplicate-key error.
					iposProducts.item(salesItemID) = product

				End If

			Catch ex As Exception
				If ExceptionPolicy.HandleException(ex, "Service Policy") Then
					Throw
				End If
			End Try

			Return product

		End Function

		Public Shared Function CheckProductKeyExists(ByVal productKey As Integer, ByVal excludeProductKey As Integer) As Boolean

			Dim iCount As Int32

			Try
				' The scalar receives both the key to check and a key to exclude; any count above
				' zero is reported as True.
				iCount = Data.IPOSData.qryMMSIPOSProducts_CheckProductKey_Scalar(productKey, excludeProductKey)
			Catch ex As Exception
				If ExceptionPolicy.HandleException(ex, "Service Policy") Then
					Throw
				End If
			End Try

			' iCount stays 0 when a handled exception is swallowed, so the method then reports
			' False.
			Return iCount > 0

		End Function

		Public Shared Function GetIposProductListBySalesItemId(ByVal salesItemID As Long) As ProductList
			Dim products As ProductList = Nothing
			Try
				Using reader As IDataReader = Data.IPOSData.qryMMSIPOSProducts_GetBySalesItemID_Reader(salesItemID)
					' Unlike GetIposProductBySalesItemId, every row returned for the sales item
					' becomes a list entry.
					products = New ProductList(reader)
				End Using
			Catch ex As Exception
				If ExceptionPolicy.HandleException(ex, "Service Policy") Then
					Throw
				End If
			End Try
			Return products
		End Function 'GetIposProductListBySalesItemId

		Public Shared Function GetUnlinkedIposProductListByProductKey(ByVal productKey As Integer) As ProductList
			Dim products As ProductList = Nothing
			Try
				Using reader As IDataReader = Data.IPOSData.qryMMSIPOSProducts_GetUnlinkedByProductKey_Reader(productKey)
					products = New ProductList(reader)
				End Using
			Catch ex As Exception
				If ExceptionPolicy.HandleException(ex, "Service Policy") Then
					Throw
				End If
			End Try
			Return products
		End Function 'GetUnlinkedIposProductListByProductKey

		Public Shared Function InsertUpdateIposProduct(ByVal product As Product) As Integer
			Dim results As Integer = -1
			Try
				With product
					' Arguments are positional, so their order must match the parameter order of
					' the data routine.
					results = Data.IPOSData.qryMMSIPOSProducts_InsertUpdate(.SalesItemID,
					.ProductKey,
					.ProductName,
					.ProductCode,
					.Abbreviation,
					.DepartmentKey,
					.ProductGroupKey,
					.Active,
					.Child,
					.Target,
					.Qty,
					.Price,
					.Cost,
					.TaxRate,
					.Variable,
					.Percentage,
					.DisplayOrder,
					.Barcode,
					.Script,
					.Tooltip,
					.BaseUnits,
					.Amount,
					.CountFactor,
					.CountUnits,
					.Yield,
					.BuildTo,
					.AutoOrder,
					.GenerateProductKey,
					.IsStyle,
					.IsProduct)
				End With
			Catch ex As Exception
				If ExceptionPolicy.HandleException(ex, "Service Policy") Then
					Throw
				End If
			End Try
			' This call runs after the Try, so it is reached whether the save succeeded or a
			' handled exception was swallowed.
			SalesItemService.SendProductUpdateToIposForAllStoresIfAutoSendToPos()
			Return results
		End Function 'InsertUpdateIposProduct

		Public Shared Function UpdateIposProductTarget(ByVal salesItemID As Long, ByVal target As String) As Integer
			Dim results As Integer = -1
			Try
				results = Data.IPOSData.qryMMSIPOSProducts_UpdateTarget(salesItemID, target)
			Catch ex As Exception
				If ExceptionPolicy.HandleException(ex, "Service Policy") Then
					Throw
				End If
			End Try
			Return results
		End Function 'UpdateIposProductTarget

		Public Shared Function LinkProductKeySalesItem(ByVal productKey As Integer, ByVal salesItemID As Long, ByVal removeCurrentProductKey As Boolean) As Integer
			Dim results As Integer = -1
			Dim product As BusinessObjects.BaseSystem.Polling.iPOS.Product
			Dim targetCharList As List(Of Integer)

			Try
				results = Data.IPOSData.qryMMSIPOSProducts_LinkProductKeySalesItem(productKey, salesItemID, removeCurrentProductKey)
			Catch ex As Exception
				If ExceptionPolicy.HandleException(ex, "Service Policy") Then
					Throw
				End If
			End Try

			' The product is re-read after linking, so the characteristics follow its current
			' Target.
			product = GetIposProductBySalesItemId(salesItemID)
			targetCharList = New List(Of Integer)
			If product IsNot Nothing AndAlso product.Target IsNot Nothing Then

				' Target is read as comma-separated integers, e.g. "3,12" becomes [3, 12]. With no
				' product or no Target, the list stays empty and that empty list is still passed
				' on.
				Dim tmp() As String = product.Target.Split(",")

				For Each t As String In tmp
					targetCharList.Add(CInt(t))
				Next

			End If

			' This update runs even when the link call failed and its error was swallowed.
			CharacteristicService.UpdateSalesItemCharacteristics(salesItemID, targetCharList)

			Return results
		End Function 'LinkProductKeySalesItem

		Public Shared Function UpdateIposProductsEntitiesBySalesItemID(salesItemId As Long, entityIDs As List(Of Long), active As Boolean) As Integer
			Dim results As Integer = -1

			Try
				' The entity ID list is handed to the data routine through SplitIds with a comma
				' separator.
				results = Data.IPOSData.qryRENVATECIposProductsEntity_UpdateBySalesItemIDEntityIds(salesItemId, SplitIds(entityIDs, ","), active)
			Catch ex As Exception
				If ExceptionPolicy.HandleException(ex, "Service Policy") Then
					Throw
				End If
			End Try

			' After the database change, each listed entity gets its own product update call; a
			' swallowed database error does not stop these sends.
			For Each entityId As Long In entityIDs
				SalesItemService.SendProductUpdateToIPosByEntityId(entityId)
			Next

			Return results

		End Function 'UpdateIposProductsEntitiesBySalesItemID

		Public Shared Function DeleteIposProductBySalesItemIDEntityIds(salesItemID As Long, entityIDs As List(Of Long)) As Integer
			Dim results As Integer = -1

			Try
				results = Data.IPOSData.qryRENVATECIposProductsEntity_DeleteBySalesItemIDEntityIds(salesItemID, SplitIds(entityIDs, ","))
			Catch ex As Exception
				If ExceptionPolicy.HandleException(ex, "Service Policy") Then
					Throw
				End If
			End Try

			Return results
		End Function 'DeleteIposProductBySalesItemIDEntityIds

		Public Shared Function ResetIposProductActiveFlagBySalesItemIDEntityIds(salesItemID As Long, entityIDs As List(Of Long)) As Integer

			Dim results As Integer = -1

			Try
				' The IDs go through the same SplitIds comma conversion as the update and delete
				' calls, and -1 remains when a handled error is swallowed.
				results = Data.IPOSData.qryRENVATECIposProductsEntity_ResetActiveFlag(salesItemID, SplitIds(entityIDs, ","))
			Catch ex As Exception
				If ExceptionPolicy.HandleException(ex, "Service Policy") Then
					Throw
				End If
			End Try

			Return results

		End Function

#End Region 'Methods

	End Class 'iPOSService

End Namespace
