' Checks a gold card import record before import, collecting each failure into the target's
' ValidationErrors rather than stopping at the first. A record with neither a card number nor an
' order ID counts as valid, so a blank line passes without errors. Otherwise the order ID, card
' number, web order ID and issue date are each checked, and any failure makes the result False.
Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities

Public Class GoldCardImportValidator
    Inherits ValidatorBase

    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean

        Dim isTargetValid As Boolean = True

        ' The implicit narrowing assumes the target is a GoldCardOrderLineItem.
        Dim record As GoldCardOrderLineItem = target

        If String.IsNullOrEmpty(record.CardNumber) AndAlso Not record.CustomerInformationID.HasValue Then
            Return isTargetValid
        End If

        ' Formatted up front for the date error message below.
        Dim dateIssued As String = record.DateIssued.ToShortDateString()

        If Not record.CustomerInformationID.HasValue Then

            isTargetValid = False

            Dim mxError = New MxEvent(MxEvent.EventType.Failure, String.Format("Import Record #{0}: The OrderID {1} is invalid ", record.RecordNumber, record.CustomerInformationID))

            target.ValidationErrors.Add(mxError)

        End If

        ' VB string equality treats Nothing as equal to String.Empty, so a missing card number
        ' also fails here.
        If record.CardNumber = String.Empty Then

            isTargetValid = False

            Dim mxError = New MxEvent(MxEvent.EventType.Failure, String.Format("Import Record #{0}: The Card number {1} is invalid ", record.RecordNumber, record.CardNumber))

            target.ValidationErrors.Add(mxError)

        End If

        If record.WebOrderID = String.Empty Then

            isTargetValid = False

            Dim mxError = New MxEvent(MxEvent.EventType.Failure, String.Format("Import Record #{0}: The WebOrderID {1} is invalid ", record.RecordNumber, record.WebOrderID))

            target.ValidationErrors.Add(mxError)

        End If

        ' Compared with the framework's null date constant, which stands for a date that was not
        ' supplied.
        If record.DateIssued = MxConstants.DATETIME_NULL Then

            isTargetValid = False

            Dim mxError = New MxEvent(MxEvent.EventType.Failure, String.Format("Import Record #{0}: The Date Issued is invalid '{1}' for card number '{2}'.", record.RecordNumber, dateIssued, record.CardNumber))
            target.ValidationErrors.Add(mxError)

        End If

        Return isTargetValid

    End Function

End Class
