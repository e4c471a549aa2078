Imports Brinofen.BusinessObjects

''' <summary>A new sales item group needs a name no other group has.</summary>
Public Class CustomerSalesItemGroupImportValidator
    Inherits ValidatorBase

    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim record As CustomIDMappedSalesItemGroupImport = DirectCast(target, CustomIDMappedSalesItemGroupImport)
        Dim errors As New List(Of String)
        If String.IsNullOrEmpty(record.SalesItemGroup) Then errors.Add(String.Format("The sales item group name is required"))
        ' The name must be unique only when inserting (ID zero or less). An empty name was already
        ' rejected above and is not looked up.
        If record.SalesItemGroupID <= 0 AndAlso Not String.IsNullOrEmpty(record.SalesItemGroup) AndAlso SalesItemGroupService.GetSalesItemGroupBySalesItemGroup(record.SalesItemGroup) IsNot Nothing Then errors.Add(String.Format("Sales item group '{0}' already exists", record.SalesItemGroup))
        For Each text As String In errors
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        ' Errors were added to ValidationErrors with the record number prefix. The record passes
        ' only when there are none.
        Return errors.Count = 0
    End Function
End Class
