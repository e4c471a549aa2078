Imports Brinofen.BusinessObjects

''' <summary>A sales item needs a code and a mapped group, department and category; a named store must exist.</summary>
Public Class SalesItemValidator
    Inherits ValidatorBase

    ''' <summary>
    ''' All checks run, and each failure becomes an error event with the record number. The record
    ''' passes only with none.
    ''' </summary>
    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim record As CustomIDMappedSalesItemImport = DirectCast(target, CustomIDMappedSalesItemImport)
        Dim errors As New List(Of String)
        If String.IsNullOrEmpty(record.ItemCode) Then errors.Add(String.Format("The sales item code is required"))
        ' The store is optional: a blank StoreNumber passes, and only a named store that did not
        ' resolve to an EntityID fails.
        If Not String.IsNullOrEmpty(record.StoreNumber) AndAlso record.EntityID <= 0 Then errors.Add(String.Format("Store '{0}' does not exist", record.StoreNumber))
        ' The group, department and category messages show the external link IDs, because an
        ' unmapped value has no internal ID to show.
        If record.GroupID <= 0 Then errors.Add(String.Format("Sales item group '{0}' is not mapped", record.GroupExternalLinkID))
        If record.SalesItemDeptID <= 0 Then errors.Add(String.Format("Sales item department '{0}' is not mapped", record.DepartmentExternalLinkID))
        If record.SalesCategoryID <= 0 Then errors.Add(String.Format("Sales item category '{0}' is not mapped", record.CategoryExternalLinkID))
        For Each text As String In errors
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        Return errors.Count = 0
    End Function
End Class
