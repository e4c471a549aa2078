Imports Brinofen.BusinessObjects

''' <summary>A sub group needs a name no other sub group has.</summary>
Public Class ItemSubGroupImportValidator
    Inherits ValidatorBase

    ''' <summary>
    ''' Collects every failed rule, adds each one to ValidationErrors with the record number, and
    ''' returns True only when none failed.
    ''' </summary>
    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim record As CustomIDMappedItemSubGroupImport = DirectCast(target, CustomIDMappedItemSubGroupImport)
        Dim errors As New List(Of String)
        If String.IsNullOrEmpty(record.Name) Then errors.Add(String.Format("The sub group name is required"))
        ' Skipped when the name is empty because the rule above already reported it. The record's
        ' mapped ItemSubGroupID is passed along with the name, so a mapped sub group and a new one
        ' are checked with different IDs.
        If Not String.IsNullOrEmpty(record.Name) AndAlso ItemSubGroupService.CheckItemSubGroupExists(record.Name, record.ItemSubGroupID) Then errors.Add(String.Format("Item Sub Group '{0}' already exists", record.Name))
        For Each text As String In errors
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        Return errors.Count = 0
    End Function
End Class
