' Saves the register float-bag confirmations recorded during a safe count and raises an
' auto-notification when any bag is unconfirmed. The SaveMutliple overloads narrow step by step:
' the ID version loads the offline FloatCount, and the full version stamps each confirmation with
' that count's ID. It then saves all of them in one transaction and, after the saves, sends the
' missing-bag notice built from the FloatCount details. ListByBankingFloatCountId reads the saved
' confirmations back for a count.
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.CashManagement
Imports Brinofen.Data.RegisterConfirmationData
Imports Brinofen.Data
Imports RENVATEC.Utilities
Imports Brinofen.Data.Cash.Interfaces

Namespace CashManagement
    Public Class RegisterConfirmationService

        Public Shared Sub SaveMutliple(ByVal registerConfirmationList As RegisterConfirmationList, ByVal bankingFloatCountId As Long)
            ' The loaded FloatCount supplies both the ID stamped on each confirmation and the
            ' store, time and signatories shown in the notification.
            Dim bankingFloatCount As FloatCount = OfflineServiceShared.GetOfflineBankingFloatCount(bankingFloatCountId)
            SaveMutliple(registerConfirmationList, bankingFloatCount)
        End Sub

        ''' <summary>
        ''' Wraps each save operation with a try/catch so if one fails it does not prevent the rest
        ''' of the objects from being processed.
        ''' </summary>
        Public Shared Sub SaveMutliple(ByVal registerConfirmationList As RegisterConfirmationList, ByVal bankingFloatCount As FloatCount)
            SaveMutliple(registerConfirmationList, bankingFloatCount, Nothing)
        End Sub

        Public Shared Sub SaveMutliple(ByVal registerConfirmationList As RegisterConfirmationList, ByVal bankingFloatCount As FloatCount, ByVal transaction As SqlClient.SqlTransaction)
            Dim hasUnconfirmedBag As Boolean = False
            Dim createdTransaction As Boolean = False
            ' The method commits or rolls back only a transaction it began itself; a transaction
            ' passed in by the caller stays open for the caller to finish.
            If transaction Is Nothing Then
                transaction = DataUtility.BeginTransaction("", IsolationLevel.ReadCommitted)
                createdTransaction = True
            End If
            Try
                For Each rc As RegisterConfirmation In registerConfirmationList
                    ' Overwrites any BankingFloatCountId the confirmation already had, so every
                    ' item in the list is tied to this count.
                    rc.BankingFloatCountId = CType(bankingFloatCount.FloatCountID, Long)
                    ' One unconfirmed bag is enough to trigger the notification for the whole
                    ' list.
                    If Not rc.Confirmed Then
                        hasUnconfirmedBag = True
                    End If

                    Save(rc, transaction)
                Next
                If createdTransaction Then
                    DataUtility.CommitTransaction(transaction)
                End If
            Catch e As Exception
                ' A caller-supplied transaction is not rolled back here; the exception is rethrown
                ' so the caller can decide.
                If createdTransaction Then
                    DataUtility.RollbackTransaction(transaction)
                End If
                Throw
            End Try
            ' The notice is sent only after every save has succeeded.
            ' It lists every bag in the list, confirmed or not.
            If hasUnconfirmedBag Then
                ' When the caller supplied the transaction, this notice goes out before the caller
                ' commits the saved rows.
                SendMissingBagNotification(registerConfirmationList, bankingFloatCount)
            End If

        End Sub

        Public Shared Function Save(ByVal registerConfirmation As RegisterConfirmation, ByVal transaction As SqlClient.SqlTransaction) As Integer
            Dim returnValue As Integer = -1
            Try
                With registerConfirmation
                    ' Returns the insert query's result; if the policy swallows an exception, -1
                    ' is returned and SaveMutliple carries on with the next item.
                    returnValue = qryRENVATECRegisterConfirmation_Insert(.FloatNumber, .BankingFloatCountId, .Confirmed, .RegisterConfirmationId, transaction, 0, False)
                End With
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            Return returnValue
        End Function

        Public Shared Function ListByBankingFloatCountId(ByVal bankingFloatCountId As Long) As RegisterConfirmationList
            Dim confirmations As RegisterConfirmationList = Nothing
            Try
                ' The Using block disposes the reader once the list has consumed it; if the policy
                ' swallows a failure, Nothing is returned instead of an empty list.
                Using reader As IDataReader = qryRENVATECRegisterConfirmation_ListByBankingFloatCountId_Reader(bankingFloatCountId, Nothing)
                    confirmations = New RegisterConfirmationList(reader)
                End Using
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            Return confirmations
        End Function

        Private Shared Sub SendMissingBagNotification(ByVal rcList As RegisterConfirmationList, ByVal fc As FloatCount)
            Dim subject As String = "Auto-Notification: Missing Float Bag"
            Dim message As New StringBuilder

            message.Append("A user has inidicated that a float bag was missing during a Safe Count." & vbCrLf & vbCrLf)
            message.AppendFormat("Store: {0}" & vbCrLf, fc.EntityID)
            ' The "g" format gives the current culture's short date and short time.
            message.AppendFormat("Date: {0:g}" & vbCrLf, fc.TimeStamp)
            message.AppendFormat("Manager: {0}" & vbCrLf, fc.AuthorisedBy1)
            message.AppendFormat("Witness: {0}" & vbCrLf, fc.AuthorisedBy2)
            ' BankingTypeID is cast to the SafeCountType enum; ToString gives the member name, or
            ' the plain number if no member has that value.
            message.AppendFormat("Safe Count Type: {0}" & vbCrLf & vbCrLf, CType(fc.BankingTypeID, SafeCountType).ToString)

            For Each rc As RegisterConfirmation In rcList
                ' Lists every bag with its status, so the recipient can see which ones were
                ' missing alongside those that were confirmed.
                message.AppendFormat("Bag: {0} - {1}" & vbCrLf, rc.DisplayName, If(rc.Confirmed, "Confirmed", "UNCONFIRMED"))
            Next

            ' The notification is scoped to the float count's store through fc.EntityID.
            AutoNotificationService.SendAutoNotificationByNoticeType(Brinofen.BusinessObjects.AutoNotification.AutoNotificationType.NotifyMissingFloatBag, subject, message.ToString(), 0L, fc.EntityID)
        End Sub
    End Class
End Namespace
