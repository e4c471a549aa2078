' Validates one scheduled order import record against two rules: an advance-order day limit read
' from configuration for its entity, and, when SkipDuplicates is set, whether matching action
' items already exist. Each failure goes through AddError, which adds an error event to the
' record's ValidationErrors and clears the isValid flag that Validate returns.
Imports Brinofen.BusinessObjects

Public Class ScheduledOrderImportValidator
    Inherits ValidatorBase

    Private isValid As Boolean = True

    Public Overrides Function Validate(ByVal target As Brinofen.BusinessObjects.IValidatable) As Boolean

        ' Reset is needed because the flag is instance state and persists between calls on the
        ' same validator.
        isValid = True
        Dim errorString As String = String.Empty
        Dim importObject As ScheduledOrderImport = DirectCast(target, ScheduledOrderImport)

        'Check APO
        Dim daysDiff As Integer
        daysDiff = ConfigurationService.GetConfigurationInteger(ConfigurationEnum.AdvanceOrderNumberOfDays, importObject.EntityID)

        ' A configured value of zero or less turns the limit off; with 5, an order dated the 1st
        ' accepts delivery through the 6th.
        If (daysDiff > 0) Then
            If importObject.DeliveryDate > importObject.OrderDate.AddDays(daysDiff) Then
                errorString = String.Format("The delivery date ({0}) may not exceed {1} day(s) from the order date ({2})", importObject.DeliveryDate, daysDiff, importObject.OrderDate)
                AddError(errorString, importObject.RecordNumber, importObject.ValidationErrors)
            End If
        End If

        'Check duplicates
        If importObject.SkipDuplicates Then

            Dim args As ActionItemFilterArguments = New ActionItemFilterArguments With {.ActionTypeID = 2}

            With args
                .StartDate = importObject.OrderDate
                .VendorID = .VendorID
                .EntityID = importObject.EntityID
            End With

            Dim ordersFound = ActionItemService.ListActionItemsByEntity(args)

            ' Any match at all counts as a duplicate.
            If ordersFound.Any() Then
                errorString = "Duplicate Order found."
                AddError(errorString, importObject.RecordNumber, importObject.ValidationErrors)
            End If

        End If

        importObject = Nothing

        Return isValid

    End Function

    Private Sub AddError(ByVal message As String, ByVal recordNumber As Integer, ByRef validationErrors As Brinofen.BusinessObjects.MxEventList)

        ' For example, record 12 yields "Import Record #12: Duplicate Order found."
        Dim ex As MxEvent = New MxEvent(MxEvent.EventType.ErrorType, String.Format("{0}{1}: {2}", "Import Record #", recordNumber, message))
        validationErrors.Add(ex)

        isValid = False

    End Sub

End Class
