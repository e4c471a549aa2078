' Checks that the map provider resolved the entity, the item and the entity item for an activation
' record. Each missing piece adds its own error event to ValidationErrors, so one record can
' collect up to three messages. The result is False if any of the checks fails.
Imports Brinofen.BusinessObjects

Public Class EntityItemActivationImportValidator
    Inherits ValidatorBase

    Public Overrides Function Validate(ByVal importRecord As Brinofen.BusinessObjects.IValidatable) As Boolean

        Dim isValid As Boolean = True
        Dim record As EntityItemActivationImport = DirectCast(importRecord, EntityItemActivationImport)


        ' Int64.MinValue is the unresolved-entity marker that the map provider also tests before
        ' it looks up the entity item.
        If record.EntityID = Int64.MinValue Then
            record.ValidationErrors.Add(
                New MxEvent(
                    MxEvent.EventType.ERROR,
                    String.Format("Import Record #{0}: Missing Entity for Store Number #{1}",
                     record.RecordNumber,
                     record.StoreNumber)))
            isValid = False
        End If

        If record.Item Is Nothing Then
            record.ValidationErrors.Add(
                New MxEvent(
                    MxEvent.EventType.ERROR,
                    String.Format("Import Record #{0}: Missing Item for Item Code #{1}",
                     record.RecordNumber,
                     record.ItemCode)))
            isValid = False
        End If

        If record.EntityItem Is Nothing Then
            record.ValidationErrors.Add(
                New MxEvent(
                    MxEvent.EventType.ERROR,
                    String.Format("Import Record #{0}: Missing Entity Item for Item Code #{1} and Store Number #{2}",
                     record.RecordNumber,
                     record.ItemCode,
                     record.StoreNumber)))
            isValid = False
        End If

        record = Nothing

        Return isValid

    End Function

End Class
