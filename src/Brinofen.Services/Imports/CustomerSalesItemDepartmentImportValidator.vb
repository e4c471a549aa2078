Imports Brinofen.BusinessObjects

''' <summary>A new sales item department needs a name no other department has.</summary>
Public Class CustomerSalesItemDepartmentImportValidator
    Inherits ValidatorBase

    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim record As CustomIDMappedSalesItemDepartmentImport = DirectCast(target, CustomIDMappedSalesItemDepartmentImport)
        Dim errors As New List(Of String)
        If String.IsNullOrEmpty(record.SalesItemDept) Then errors.Add(String.Format("The sales item department name is required"))
        ' Only a new department (ID zero or less) with a non-empty name is checked against
        ' existing department names. An update may keep its name.
        If record.SalesItemDeptID <= 0 AndAlso Not String.IsNullOrEmpty(record.SalesItemDept) AndAlso SalesItemService.GetSalesItemDeptBySalesItemDept(record.SalesItemDept) IsNot Nothing Then errors.Add(String.Format("Sales item department '{0}' already exists", record.SalesItemDept))
        For Each text As String In errors
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        ' Every error is copied into ValidationErrors with the record number prefix. The record is
        ' valid only when none was found.
        Return errors.Count = 0
    End Function
End Class
