Imports Brinofen.BusinessObjects

''' <summary>An item needs a code no other item has, and a mapped group and sub group.</summary>
Public Class ItemImportValidator
    Inherits ValidatorBase

    ''' <summary>
    ''' All failed rules are collected first, so one record can report several errors, each prefixed
    ''' with its record number. The method returns True only when there are none.
    ''' </summary>
    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim record As CustomIDMappedItemImport = DirectCast(target, CustomIDMappedItemImport)
        Dim errors As New List(Of String)
        If String.IsNullOrEmpty(record.ItemCode) Then errors.Add(String.Format("The item code is required"))
        ' A group or sub group ID of zero or less means population found no mapping for the file's
        ' external ID, and the message quotes that ID.
        If record.ItemGroupID <= 0 Then errors.Add(String.Format("Item group '{0}' is not mapped", record.GroupExternalLinkID))
        If record.ItemSubGroupID <= 0 Then errors.Add(String.Format("Item sub group '{0}' is not mapped", record.SubGroupExternalLinkID))
        ' Code uniqueness is checked only for records with no mapped item, so an update can keep
        ' its own code. An empty code skips the check because the first rule already reported it.
        If record.ItemID <= 0 AndAlso Not String.IsNullOrEmpty(record.ItemCode) AndAlso ItemService.CheckIfItemCodeExists(record.ItemCode) Then errors.Add(String.Format("Item '{0}' already exists", record.ItemCode))
        For Each text As String In errors
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        Return errors.Count = 0
    End Function
End Class
