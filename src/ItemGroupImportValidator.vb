' Rejects an imported item group whose name is already taken by another group.
Imports Brinofen.BusinessObjects

Public Class ItemGroupImportValidator
    Inherits ValidatorBase

    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim isValid As Boolean = True
        Dim itemGroup As CustomIDMappedItemGroupImport = CType(target, CustomIDMappedItemGroupImport)

        ' The name check is skipped only when the record's ItemGroupID matches an existing group
        ' with the same name. A new group, or a rename, must use a name that does not yet exist.
        Dim dbItemGroup As ItemGroup = ItemGroupService.GetItemGroupById(itemGroup.ItemGroupID)
        If dbItemGroup Is Nothing OrElse itemGroup.Name <> dbItemGroup.ItemGroup Then
            If ItemGroupService.CheckItemGroupExists(itemGroup.Name) Then
                itemGroup.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Item Group '{1}' already exists", itemGroup.RecordNumber, itemGroup.Name)))
                isValid = False
            End If
        End If

        Return isValid
    End Function

End Class
