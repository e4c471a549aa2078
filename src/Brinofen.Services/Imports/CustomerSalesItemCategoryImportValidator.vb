Imports Brinofen.BusinessObjects

''' <summary>A new sales item category needs a name no other category has.</summary>
Public Class CustomerSalesItemCategoryImportValidator
    Inherits ValidatorBase

    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim record As CustomIDMappedSalesItemCategoryImport = DirectCast(target, CustomIDMappedSalesItemCategoryImport)
        Dim errors As New List(Of String)
        If String.IsNullOrEmpty(record.ItemSalesCategory) Then errors.Add(String.Format("The sales item category name is required"))
        ' The name is checked for uniqueness only when the category is new (ID zero or less) and
        ' has a name. An update may keep its current name, and an empty name has already failed
        ' above.
        If record.ItemSalesCategoryID <= 0 AndAlso Not String.IsNullOrEmpty(record.ItemSalesCategory) AndAlso ItemSalesCategoryService.GetItemSalesCategoryByItemSalesCategory(record.ItemSalesCategory) IsNot Nothing Then errors.Add(String.Format("Sales item category '{0}' already exists", record.ItemSalesCategory))
        ' Rejects the record when its PosDepartmentCode did not resolve to a mapped department in
        ' PopulateRecordInternals.
        If record.SalesItemDeptID <= 0 Then errors.Add(String.Format("Department '{0}' is not mapped", record.PosDepartmentCode))
        For Each text As String In errors
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        ' Each error has been added to ValidationErrors with the record number prefix. The record
        ' passes only when no error was found.
        Return errors.Count = 0
    End Function
End Class
