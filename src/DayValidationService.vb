' Runs the end-of-day checksum validation for stores and records each outcome.
' ValidateCFAEODCheckSums reads two configuration values, fetches the validations that are ready
' for a business day, and passes each one to ValidateCFAEODCheckSum. That method loads the day's
' checksum figures through GetDayValidationResult, compares counts and amounts, writes a success
' or failure status, and calls SendAutoNotification on a mismatch. The remaining methods read,
' insert or update a single day validation record, and they accept an optional SQL transaction so
' they can be part of a caller's unit of work.
Imports System.Text
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Reporting
Imports Brinofen.Contracts.Reporting.Inquiry
Imports Brinofen.Data.Core
Imports Brinofen.Data.Core.Validation
Imports Brinofen.Data.Core.DataValidation
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Public Class DayValidationService

#Region "Overarching Validation methods"


#Region "Validation List"

    ' Process the day validation list and update the outcome
    ' not separated by LocationType
    Public Shared Sub ValidateCFAEODCheckSums(taskController As RENVATEC.Utilities.ITaskController)

        ' The controller is optional, so every status or cancel call on it is guarded by a null
        ' check.
        If taskController IsNot Nothing Then _
            taskController.SetStatusMsg("Start processing of day validation.")

        ' Both settings default to 0 when unset. A delay of 2 makes the target business day two
        ' days before today, and a maximum of 0 stops the loop before it processes anything.
        Dim BusinessDayAfterDays = ConfigurationService.GetConfigurationInteger(ConfigurationEnum.CFAEODBusinessDayAfterDays, 0)
        Dim maxCount = ConfigurationService.GetConfigurationInteger(ConfigurationEnum.CFAEODMaxCountToProcessInOneRun, 0)

        Dim businessDay = Date.Today.AddDays(-BusinessDayAfterDays)
        Dim validationList = ValidationService.ListAllReadyToRun(0, businessDay, Brinofen.BusinessObjects.DataValidation.ValidationType.CFAEODCheckSumReady)

        If validationList IsNot Nothing Then
            Dim i As Integer = 0

            ' The counter is increased before the cancel and limit checks, so the progress message
            ' shows a 1-based position. With maxCount 3 and five ready validations, items 1 to 3
            ' are processed and the loop leaves on the fourth pass.
            For Each Validation In validationList
                i += 1

                If taskController IsNot Nothing AndAlso taskController.IsCancelled Then
                    Exit For
                End If

                If maxCount < 1 Then
                    Exit For
                End If

                If taskController IsNot Nothing Then
                    Dim msg As String =
                        String.Format("Processing EntityID: {0} -- {1} of {2} validations", Validation.EntityID, i,
                                      validationList.Count)
                    taskController.SetStatusMsg(msg)
                End If

                ' There is no Try around this call, so an exception from one validation or from
                ' its notification ends the whole run.
                ValidateCFAEODCheckSum(Validation)

                maxCount -= 1
            Next
        End If

    End Sub

    ' validate single entity for CFAEODCheckSum 
    Public Shared Sub ValidateCFAEODCheckSum(DayValidation As Brinofen.BusinessObjects.DataValidation.Validation)

        Dim successValue As Boolean = True
        Dim notes As String = ""

        ' A Nothing result means there was no row for that entity and day, or an exception was
        ' swallowed by the policy. Either case is recorded as a failure without sending a
        ' notification.
        Dim dayResult = GetDayValidationResult(DayValidation.EntityID, DayValidation.BusinessDay)

        If dayResult Is Nothing Then
            ValidationService.UpdateStatus(DayValidation.ValidationID, Brinofen.BusinessObjects.DataValidation.ValidationStatus.QUAREBEXCheckSumFailed, "No Validation Result.", 0, Nothing)
            Exit Sub
        End If

        'compare count 
        If Convert.ToDouble(dayResult.ChecksumTranCount) <> dayResult.TotalCheckSumCount Then
            notes += String.Format("Count: ChecksumTranCount {0} - TotalCheckSumCount {1}. ", dayResult.ChecksumTranCount, dayResult.TotalCheckSumCount)
            successValue = False
        End If

        If dayResult.ChecksumDebitTotal <> dayResult.TotalCheckSumAmount Then
            notes += String.Format("Amount: ChecksumDebitTotal {0} - TotalCheckSumAmount {1}. ", dayResult.ChecksumDebitTotal, dayResult.TotalCheckSumAmount)
            successValue = False
        End If

        ' handle the success and failure outcomes
        If successValue Then
            ' The status is written before the notification is sent, so a failure while sending
            ' still leaves the failed status stored.
            ValidationService.UpdateStatus(DayValidation.ValidationID, Brinofen.BusinessObjects.DataValidation.ValidationStatus.QUAREBEXCheckSumSuccess, "Day Validation Successful.", 0, Nothing)
        Else
            ValidationService.UpdateStatus(DayValidation.ValidationID, Brinofen.BusinessObjects.DataValidation.ValidationStatus.QUAREBEXCheckSumFailed, notes, 0, Nothing)
            SendAutoNotification(DayValidation, notes)
        End If

    End Sub

    Public Shared Sub SendAutoNotification(DayValidation As BusinessObjects.DataValidation.Validation, comment As String)

        ' The entity is loaded so that its name can go into both the subject and the body.
        Dim entity = EntityService.GetEntityByEntityID(DayValidation.EntityID, True)
        Dim subject = String.Format("{0} - {1} @ {2}", "EOD CheckSum Validation Mismatch", entity.Entity, DayValidation.TransactionDate)
        Dim message As New StringBuilder

        message.AppendFormat("{0}{1}--------------------------{2}", "EOD CheckSum Validation Mismatch", vbCrLf, vbCrLf)
        message.AppendLine()
        message.AppendFormat("Store: {0}{1}", entity.Entity, vbCrLf)
        ' The business day is shown with the full month name. The EOD time uses the default date
        ' format of the current culture.
        message.AppendFormat("Business Day: {0}{1}", DayValidation.BusinessDay.ToString("MMMM dd, yyyy"), vbCrLf)
        message.AppendFormat("EOD Time: {0}{1}", DayValidation.TransactionDate, vbCrLf)
        message.AppendFormat("Detail(s): {0}{1}", comment, vbCrLf)

        ' The notice type chooses how the message is routed, and the entity ID ties the
        ' notification to the store.
        AutoNotificationService.SendAutoNotificationByNoticeType(AutoNotification.AutoNotificationType.EodChecksumFailure, subject, message.ToString, 0, DayValidation.EntityID)

    End Sub

    ' Get the result for a current day
    ' the current day is based on entity's current business date
    ' not separated by LocationType
    Public Shared Function GetDayValidationResult(ByVal entityID As Long, ByVal businessDay As Date, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Brinofen.BusinessObjects.DataValidation.ChecksumValidation

        Dim dayResult As Brinofen.BusinessObjects.DataValidation.ChecksumValidation = Nothing

        Try
            ' Passing the caller's transaction lets this read take part in the same transaction.
            ' Only the first row is used.
            Using dr As IDataReader = DayValidationRepository.qryRENVATECDayValidation_GetQUAREBEXDayValidationResult_Reader(entityID, businessDay, transaction)
                If dr.Read Then
                    dayResult = New Brinofen.BusinessObjects.DataValidation.ChecksumValidation(dr)
                End If

            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return dayResult
    End Function

#End Region

#End Region

#Region "JIRA MP ICONPPROD-2943 -- Reinstate of Checksum : Partially listing end of day data"

#Region "Basic Service Methods"

    ' Get Validation result For each individual day and each subject type
    ' Get Single Day Validation for QUAREBEX EODCheckSum subject type
    Public Shared Function GetCFAEODCheckSumValidation(entityID As Long, businessDay As Date, validationType As Short, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Brinofen.BusinessObjects.DataValidation.Validation
        Dim dayValidation As Brinofen.BusinessObjects.DataValidation.Validation = Nothing

        Try
            ' Only the first row returned for this entity, day and validation type is turned into
            ' a Validation; no rows gives Nothing.
            Using dr As IDataReader = DayValidationRepository.GetDayValidation_Reader(entityID, businessDay, validationType, transaction)
                If dr.Read Then
                    dayValidation = New Brinofen.BusinessObjects.DataValidation.Validation(dr)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return dayValidation
    End Function

    ' Update Single Day Validation for QUAREBEX EODCheckSum subject type
    Public Shared Function UpdateCFAEODCheckSumValidation(entityID As Long, businessDay As Date, validationType As Short, transactionDate As Date, status As Short, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        ' Returns the repository's integer result unchanged. No exception policy is applied here,
        ' so failures go straight to the caller.
        Return DayValidationRepository.UpdateDayValidation(entityID, businessDay, validationType, transactionDate, status, transaction)

    End Function

    ' Insert Single Day Validation for QUAREBEX EODCheckSum subject type
    Public Shared Function InsertCFAEODCheckSumValidation(entityID As Long, businessDay As Date, clerkID As Long, clerkName As String, validationType As Short, transactionDate As Date, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        Return DayValidationRepository.InsertDayValidation(entityID, businessDay, clerkID, clerkName, validationType, transactionDate, transaction)

    End Function

    ' Insert/Update Single Day Validation for QUAREBEX EODCheckSum subject type
    Public Shared Sub InsertUpdateCFAEODCheckSumValidation(entityID As Long, businessDay As Date, clerkID As Long, clerkName As String, validationType As Short, transactionDate As Date, status As Short, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)
        ' Looks the record up first and then inserts or updates it, passing the same transaction
        ' to each call. On the insert path the status argument is not used, because the insert
        ' takes no status.
        Dim validation = GetCFAEODCheckSumValidation(entityID, businessDay, validationType, transaction)

        If validation Is Nothing Then
            InsertCFAEODCheckSumValidation(entityID, businessDay, clerkID, clerkName, validationType, transactionDate, transaction)
        Else
            UpdateCFAEODCheckSumValidation(entityID, businessDay, validationType, transactionDate, status, transaction)
        End If
    End Sub

#End Region

#End Region
End Class
