' Checks one allocation import record against stored data and records every failure as an error
' event on the record, so that all errors are reported rather than only the first. Three checks
' run in turn. The vendor item code must match an existing vendor item. The record must carry a
' resolved entity ID. When store, item and both dates are present, AllocationService must return
' no message for that range. The Boolean result is False if any check added an error.
Imports Brinofen.BusinessObjects
Imports System.Linq
Imports RENVATEC.Utilities

Public Class AllocationImportValidator
	Inherits ValidatorBase

       ''' <summary>
       ''' Despite the comment below, the return value is only a Boolean, and the error texts are
       ''' added to ai.ValidationErrors.
       ''' </summary>
       Public Overrides Function Validate(ByVal target As BusinessObjects.IValidatable) As Boolean
		''Decide whether the relationship in this object is valid and collect all failures
		''Return an array of strings, so that a complete list of errors is returned 
		''at once and not just the first error.
           Dim blnIsValid As Boolean = True

		' The implicit narrowing conversion throws InvalidCastException if target is not an
		' AllocationImport.
		Dim ai As AllocationImport = target

           ' An empty or Nothing code skips the lookup. Otherwise only the first match counts, and
           ' an empty result gives Nothing.
           If Not String.IsNullOrEmpty(ai.VendorItemCode) Then
               Dim vi As VendorItem = VendorItemService.ListByVendorCode(ai.VendorItemCode).FirstOrDefault
               If vi Is Nothing Then
                   blnIsValid = False
                   ai.ValidationErrors.Add(New MxEvent(MxEvent.EventType.ERROR, String.Format("Import Record #{0}: VendorItemCode: {1} does not exist.", ai.RecordNumber, ai.VendorItemCode)))
               End If
           End If

		' Both 0 and Long.MinValue count as an unresolved store, so either value fails the record.
		If ai.EntityId = 0 OrElse ai.EntityId = Long.MinValue Then
               blnIsValid = False
               ai.ValidationErrors.Add(New MxEvent(MxEvent.EventType.ERROR, String.Format("Import Record #{0}: StoreNumber: {1} does not exist.", ai.RecordNumber, ai.StoreNumber)))
           End If

		' This check runs even when the earlier checks failed, so one record can collect up to
		' three errors.
		If Not String.IsNullOrEmpty(ai.StoreNumber) AndAlso Not String.IsNullOrEmpty(ai.VendorItemCode) Then
			If ai.AllocationStart <> MxConstants.DATE_NULL AndAlso ai.AllocationEnd <> MxConstants.DATE_NULL Then
				Dim msg As String = AllocationService.CheckAllocationExists(ai.EntityId, ai.VendorItemCode, ai.AllocationStart, ai.AllocationEnd)
                   ' A non-empty message marks a problem with this store, item and date range, and
                   ' its text becomes the end of the error.
                   If Not String.IsNullOrEmpty(msg) Then
                       blnIsValid = False
                       ai.ValidationErrors.Add(New MxEvent(MxEvent.EventType.ERROR, String.Format("Import Record #{0}: For StoreNumber: {1}, VendorItemCode: {2}, AllocationStart: {3}, AllocationEnd: {4}, {5}", ai.RecordNumber, ai.EntityId, ai.VendorItemCode, ai.AllocationStart, ai.AllocationEnd, msg)))
                   End If
			End If
		End If
           ' This clears only the local reference; the target object keeps the errors added above.
           ai = Nothing
           Return blnIsValid
       End Function

   End Class
