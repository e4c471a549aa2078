' Checks a loyalty voucher import record against five rules: customer ID, scheme ID, voucher
' value, issue date and expiry date. Every rule is evaluated with no early exit, and each failure
' adds its own Error event to the record's ValidationErrors. The result is False if any rule
' failed and True only when all passed.
Imports Brinofen.BusinessObjects

Public Class LoyaltyVoucherImportValidator
	Inherits BusinessObjects.ValidatorBase

	Public Sub New()
	End Sub

	Public Overrides Function Validate(ByVal target As BusinessObjects.IValidatable) As Boolean
		' Any target that is not a LoyaltyVoucherImport makes DirectCast throw.
		Dim loyaltyVoucher As Brinofen.BusinessObjects.LoyaltyVoucherImport = DirectCast(target, Brinofen.BusinessObjects.LoyaltyVoucherImport)
		' Result only ever changes from True to False, so a later passing check cannot undo an
		' earlier failure.
		Dim result As Boolean = True
		Dim eventType As BusinessObjects.MxEvent.EventType
		' Both dates are formatted up front in the current culture's short date form and are used
		' only inside error messages.
		Dim dateIssuedString As String = loyaltyVoucher.DateIssued.ToShortDateString()
		Dim dateExpiresString As String = loyaltyVoucher.DateExpires.ToShortDateString()

		'The customer id must report a match
		If loyaltyVoucher.CustomerInformationID.HasValue = False Then
			result = False
			eventType = Brinofen.BusinessObjects.MxEvent.EventType.Error
			loyaltyVoucher.ValidationErrors.Add(
				New Brinofen.BusinessObjects.MxEvent(eventType, _
											   String.Format("Import Record #{0}: The Card Number {1} is invalid ", _
															 loyaltyVoucher.RecordNumber, loyaltyVoucher.CardNumber)))
		End If

		'The loyalty scheme name must report a match
		If loyaltyVoucher.LoyaltySchemeID.HasValue = False Then
			result = False
			eventType = Brinofen.BusinessObjects.MxEvent.EventType.Error
			loyaltyVoucher.ValidationErrors.Add(
				New Brinofen.BusinessObjects.MxEvent(eventType, _
											   String.Format("Import Record #{0}: The Loyalty Scheme {1} is invalid ", _
															 loyaltyVoucher.RecordNumber, loyaltyVoucher.LoyaltyScheme)))
		End If

		'Voucher value must be present
		If loyaltyVoucher.VoucherValue = Decimal.MinValue OrElse loyaltyVoucher.VoucherValue <= Decimal.Zero Then
			result = False
			eventType = Brinofen.BusinessObjects.MxEvent.EventType.Error
			loyaltyVoucher.ValidationErrors.Add(
				New Brinofen.BusinessObjects.MxEvent(eventType, _
											   String.Format("Import Record #{0}: The Voucher value is invalid '{1}' for card number '{2}' and scheme '{3}'.", _
															 loyaltyVoucher.RecordNumber, loyaltyVoucher.VoucherValue, loyaltyVoucher.CardNumber, loyaltyVoucher.LoyaltyScheme)))
		End If

		'Date Issued must be present
		If loyaltyVoucher.DateIssued = RENVATEC.Utilities.MxConstants.DATETIME_NULL Then
			result = False
			eventType = Brinofen.BusinessObjects.MxEvent.EventType.Error
			loyaltyVoucher.ValidationErrors.Add(
				New Brinofen.BusinessObjects.MxEvent(eventType, _
											   String.Format("Import Record #{0}: The Date Issued is invalid '{1}' for card number '{2}' and scheme '{3}'.", _
															 loyaltyVoucher.RecordNumber, dateIssuedString, loyaltyVoucher.CardNumber, loyaltyVoucher.LoyaltyScheme)))
		End If
		'Date Expires must be present
		If loyaltyVoucher.DateExpires = RENVATEC.Utilities.MxConstants.DATETIME_NULL Then
			result = False
			eventType = Brinofen.BusinessObjects.MxEvent.EventType.Error
			loyaltyVoucher.ValidationErrors.Add(
				New Brinofen.BusinessObjects.MxEvent(eventType, _
											   String.Format("Import Record #{0}: The Date Expires is invalid '{1}' for card number '{2}' and scheme '{3}'.", _
															 loyaltyVoucher.RecordNumber, dateExpiresString, loyaltyVoucher.CardNumber, loyaltyVoucher.LoyaltyScheme)))
		End If

		'Return
		Return result

	End Function

End Class
