Imports Brinofen.BusinessObjects.Projections
Imports Brinofen.Services.Projections

''' <summary>
''' Every check runs and adds its own message, so one record reports all its problems at once.
''' </summary>
Public Class ForecastAdjustmentImportValidator
    Inherits BusinessObjects.ValidatorBase


Public Sub New()

End Sub

    Public Overrides Function Validate(ByVal target As BusinessObjects.IValidatable) As Boolean
        Dim valid As Boolean = True

        With CType(target, ForecastAdjustmentImport)

            ' BaseEntityID and ZoneID must have values, or .Value throws; an empty one fails this check.
            If Not .BaseEntityID.HasValue OrElse Not .ZoneID.HasValue OrElse Not EntityZoneService.IsEntityInZone(.BaseEntityID.Value, .ZoneID.Value) Then
                .ValidationErrors.Add(New BusinessObjects.MxEvent(BusinessObjects.MxEvent.EventType.Warning, String.Format("Import Record #{0}: The base store '{1}' is not in the zone '{2}'", .RecordNumber, .BaseStoreNumber, .Zone)))
                valid = False
            End If

            ' Both adjustment types read the percentage and both dates, and a promotion with a
            ' mirror item also its mirror dates; a cell that did not parse is empty and fails here.
            If (.AdjustmentType = "1" OrElse .AdjustmentType = "2") AndAlso
                (Not .ActualAdjustmentPercentage.HasValue OrElse Not .ActualAdjustmentStartDate.HasValue OrElse Not .ActualAdjustmentEndDate.HasValue OrElse
                 (.AdjustmentType = "1" AndAlso .PromotionMirrorItemID.HasValue AndAlso Not (.ActualMirrorStartDate.HasValue AndAlso .ActualMirrorEndDate.HasValue))) Then
                .ValidationErrors.Add(New BusinessObjects.MxEvent(BusinessObjects.MxEvent.EventType.Warning, String.Format("Import Record #{0}: The percentage '{1}' or a date of the adjustment '{2}' is missing or not valid", .RecordNumber, .AdjustmentPercentage, .AdjustmentName)))
                valid = False
            End If

            'make sure the adjustment type is one of the values in the csv
            Select Case .AdjustmentType
            ' Each name is checked only against its own kind: a scale name may match an
            ' existing promotion name. Any other adjustment type adds no error and passes.
            Case "2"

                'don't overwrite a scale adjustment with the same name.
                If ForecastingAdjustmentService.CheckIfScaleNameExists(.AdjustmentName, "") Then
                    .ValidationErrors.Add(New BusinessObjects.MxEvent(BusinessObjects.MxEvent.EventType.Warning, String.Format("Import Record #{0}: The percentage adjustment name '{1}' already exists", .RecordNumber, .AdjustmentName)))
                    valid = False
                End If
            Case "1"
                'don't overwrite a promotion adjustment with the same name.
                If ForecastingAdjustmentService.CheckIfIntroduceNameExists(.AdjustmentName, "") Then
                    .ValidationErrors.Add(New BusinessObjects.MxEvent(BusinessObjects.MxEvent.EventType.Warning, String.Format("Import Record #{0}: The promotion name '{1}' already exists", .RecordNumber, .AdjustmentName)))
                    valid = False
                End If
            End Select

        End With
        ' False when any check failed; the messages are in ValidationErrors.
        Return valid

    End Function

End Class
