Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.AutoNotification
Imports Brinofen.Common
Imports Brinofen.Services.BaseSystem.AutoNotification
Imports Brinofen.Services.Interfaces

' Jobs of notifications: automatic notifications by notice type and user alerts (J43-J44);
' seeded ids: entities 11000-11999, others 110000-119999.
Public Class NotificationJobTests

    Private Const Mails As String = "/tmp/brinofen-services/mail" ' stubs/Smtp's MailDirectory

    Private Shared Function MailsContaining(ByVal text As String) As Integer
        Return IO.Directory.GetFiles(Mails).Count(Function(f) IO.File.ReadAllText(f).Contains(text))
    End Function

    <Fact>
    Public Sub NotificationGoesToTheStoreAndToTheTaskRecipients()
        Sql("DELETE FROM AutoNotification WHERE EntityID = 11040 OR TaskNameID = 110001;" &
            "INSERT INTO AutoNotification (NoticeType, EntityID, EmailAddress) VALUES (" & CInt(AutoNotificationType.WebServiceCallFailure) & ", 11040, 'store11040@example.com');" &
            "INSERT INTO AutoNotification (NoticeType, TaskNameID, EmailAddress, Subject) VALUES (" & CInt(AutoNotificationType.EodChecksumFailure) & ", 110001, 'task110001@example.com', 'Task: [SystemGeneratedSubject]')")
        Dim notifications = IoC.Resolve(Of IAutoNotificationService)()
        Dim storeMails = MailsContaining("Users store notice 11040"), taskMails = MailsContaining("Task: Users task notice 110001")
        Assert.True(notifications.SendAutoNotificationByNoticeType(AutoNotificationType.WebServiceCallFailure, "Users store notice 11040", "body", 0, 11040))
        Assert.Equal(storeMails + 1, MailsContaining("Users store notice 11040"))
        Assert.True(notifications.SendAutoNotificationByNoticeTypeAndTask(AutoNotificationType.EodChecksumFailure, 110001, "Users task notice 110001", "body", 0, 11041))
        Assert.Equal(taskMails + 1, MailsContaining("Task: Users task notice 110001"))
    End Sub

    <Fact>
    Public Sub NotificationWithoutRecipientsIsNotSent()
        Sql("DELETE FROM AutoNotification WHERE EntityID = 11042")
        Assert.False(IoC.Resolve(Of IAutoNotificationService)().SendAutoNotificationByNoticeType(AutoNotificationType.WebServiceCallFailure, "Users nobody", "body", 0, 11042))
    End Sub

    <Fact>
    Public Sub AlertIsRaisedForAUserListedAndAcknowledged()
        Sql("REPLACE INTO Users (UserID, UserName, DisplayName, EntityID) VALUES (110010, 'users.alerted', 'Alerted User', 11043); DELETE FROM AlertUser WHERE UserID = 110010")
        Dim alert As New Alert With {.CreatedByUser = "users.ann", .DateCreated = #3/9/2026 8:00:00 AM#, .Subject = "Users alert", .Description = "Check the count",
                                     .StartDate = #3/9/2026#, .EndDate = #3/20/2026#, .Frequency = 0, .AutoOpen = True, .Type = "General", .EntityId = 11043}
        Dim alertID = AlertService.InsertAlert(alert, Alert.AlertTarget.User, 11043, 0, 110010, 0)
        Assert.True(alertID > 0)
        Assert.Equal("Alerted User", AlertService.GetAlertById(alertID).SentTo)
        Assert.Contains("Users alert", AlertService.GetAlertsForUser(110010).Select(Function(a) a.Subject))
        Assert.Equal({alertID}, AlertService.GetAlertsForUser(110010, #3/10/2026#))
        Assert.Equal(1, AlertService.AcknowledgeAlert(alertID, 110010, #3/10/2026 9:00:00 AM#))
        Assert.Empty(AlertService.GetAlertsForUser(110010, #3/10/2026#))
    End Sub

    <Fact>
    Public Sub UnknownAlertIsNotFound()
        Assert.Null(AlertService.GetAlertById(119999))
    End Sub

End Class
