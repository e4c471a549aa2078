Imports System.Text
Imports Brinofen.BusinessObjects.AutoNotification
Imports Brinofen.BusinessObjects.DataValidation

''' <summary>Tells the people set up for checksum failures that a cashier's POS totals and polled data differ.</summary>
Public Class CashierValidationService

    Public Shared Sub SendAutoNotification(ByVal cashierValidation As Validation, ByVal comment As String)
        ' The store's display name, entity.Entity, is used in both the subject and the body.
        Dim entity = EntityService.GetEntityByEntityID(cashierValidation.EntityID, True)
        ' TransactionDate is the shift close time and appears in the subject in its default date
        ' and time format.
        Dim subject = String.Format("{0} - {1} @ {2}", "Cashier CheckSum Validation Mismatch", entity.Entity, cashierValidation.TransactionDate)
        Dim message As New StringBuilder
        message.AppendFormat("{0}{1}--------------------------{2}", "Cashier CheckSum Validation Mismatch", vbCrLf, vbCrLf)
        message.AppendLine()
        message.AppendFormat("Store: {0}{1}", entity.Entity, vbCrLf)
        message.AppendFormat("Cashier: {0}{1}", cashierValidation.ClerkID, vbCrLf)
        ' The business day is written with the month name in full under the current culture, while
        ' the shift close uses default formatting.
        message.AppendFormat("Business Day: {0}{1}", cashierValidation.BusinessDay.ToString("MMMM dd, yyyy"), vbCrLf)
        message.AppendFormat("Shift Close: {0}{1}", cashierValidation.TransactionDate, vbCrLf)
        message.AppendFormat("Detail(s): {0}{1}", comment, vbCrLf)
        ' The comment is placed in the body unchanged, and the notice goes out under the
        ' EodChecksumFailure type for the validation's store.
        AutoNotificationService.SendAutoNotificationByNoticeType(AutoNotificationType.EodChecksumFailure, subject, message.ToString, 0, cashierValidation.EntityID)
    End Sub

End Class
