Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.AutoNotification
Imports Brinofen.Common
Imports Brinofen.Services.BaseSystem.AutoNotification
Imports Brinofen.Services.Interfaces

' Jobs of notifications: automatic notifications by notice type and user alerts;
' seeded ids: entities 11000-11999, others 110000-119999.
Public Class NotificationJobTests

    Private Const Mails As String = "/tmp/brinofen-services/mail" ' stubs/Smtp's MailDirectory

    ''' <summary>
    ''' Counts mail files whose text contains the given text. Tests take the count before sending
    ''' and expect exactly one more afterwards, so mails from earlier runs do not matter.
    ''' Directory.GetFiles throws if the folder does not exist.
    ''' </summary>
    Private Shared Function MailsContaining(ByVal text As String) As Integer
        Return IO.Directory.GetFiles(Mails).Count(Function(f) IO.File.ReadAllText(f).Contains(text))
    End Function

    ''' <summary>
    ''' One notice type is addressed to a store through EntityID, another to a task through
    ''' TaskNameID. Each must produce exactly one mail.
    ''' </summary>
    <Fact>
    Public Sub NotificationGoesToTheStoreAndToTheTaskRecipients()
        ' The task's row has the subject 'Task: [SystemGeneratedSubject]', and the mail expected
        ' below reads "Task: " followed by the subject passed in. So the placeholder is replaced
        ' by the caller's subject.
        Sql("DELETE FROM AutoNotification WHERE EntityID = 11040 OR TaskNameID = 110001;" &
            "INSERT INTO AutoNotification (NoticeType, EntityID, EmailAddress) VALUES (" & CInt(AutoNotificationType.WebServiceCallFailure) & ", 11040, 'store11040@example.com');" &
            "INSERT INTO AutoNotification (NoticeType, TaskNameID, EmailAddress, Subject) VALUES (" & CInt(AutoNotificationType.EodChecksumFailure) & ", 110001, 'task110001@example.com', 'Task: [SystemGeneratedSubject]')")
        Dim notifications = IoC.Resolve(Of IAutoNotificationService)()
        ' Both counts are read before anything is sent.
        Dim storeMails = MailsContaining("Users store notice 11040"), taskMails = MailsContaining("Task: Users task notice 110001")
        Assert.True(notifications.SendAutoNotificationByNoticeType(AutoNotificationType.WebServiceCallFailure, "Users store notice 11040", "body", 0, 11040))
        Assert.Equal(storeMails + 1, MailsContaining("Users store notice 11040"))
        ' Entity 11041 has no AutoNotification row. The recipient comes from the row of task
        ' 110001.
        Assert.True(notifications.SendAutoNotificationByNoticeTypeAndTask(AutoNotificationType.EodChecksumFailure, 110001, "Users task notice 110001", "body", 0, 11041))
        Assert.Equal(taskMails + 1, MailsContaining("Task: Users task notice 110001"))
    End Sub

    ''' <summary>
    ''' With no AutoNotification row for store 11042, the send returns False instead of mailing
    ''' nobody.
    ''' </summary>
    <Fact>
    Public Sub NotificationWithoutRecipientsIsNotSent()
        Sql("DELETE FROM AutoNotification WHERE EntityID = 11042")
        Assert.False(IoC.Resolve(Of IAutoNotificationService)().SendAutoNotificationByNoticeType(AutoNotificationType.WebServiceCallFailure, "Users nobody", "body", 0, 11042))
    End Sub

    ''' <summary>
    ''' An alert for one user records that user's DisplayName as SentTo. It is listed for the user
    ''' until acknowledged; after AcknowledgeAlert it drops out of the date-filtered list.
    ''' </summary>
    <Fact>
    Public Sub AlertIsRaisedForAUserListedAndAcknowledged()
        Sql("REPLACE INTO Users (UserID, UserName, DisplayName, EntityID) VALUES (110010, 'users.alerted', 'Alerted User', 11043); DELETE FROM AlertUser WHERE UserID = 110010")
        Dim alert As New Alert With {.CreatedByUser = "users.ann", .DateCreated = #3/9/2026 8:00:00 AM#, .Subject = "Users alert", .Description = "Check the count",
                                     .StartDate = #3/9/2026#, .EndDate = #3/20/2026#, .Frequency = 0, .AutoOpen = True, .Type = "General", .EntityId = 11043}
        ' The targeting arguments follow the alert: target User, entity 11043, user 110010. The
        ' trailing zeros are left unused here.
        Dim alertID = AlertService.InsertAlert(alert, Alert.AlertTarget.User, 11043, 0, 110010, 0)
        Assert.True(alertID > 0)
        Assert.Equal("Alerted User", AlertService.GetAlertById(alertID).SentTo)
        Assert.Contains("Users alert", AlertService.GetAlertsForUser(110010).Select(Function(a) a.Subject))
        ' The date overload returns only the ids of alerts still open for the user on that date.
        Assert.Equal({alertID}, AlertService.GetAlertsForUser(110010, #3/10/2026#))
        ' AcknowledgeAlert returns 1, the row it marked for this alert and user.
        Assert.Equal(1, AlertService.AcknowledgeAlert(alertID, 110010, #3/10/2026 9:00:00 AM#))
        Assert.Empty(AlertService.GetAlertsForUser(110010, #3/10/2026#))
    End Sub

    ''' <summary>
    ''' The same alert reaches different users by target. Manager reaches store users by their
    ''' group, Contact with a contact type reaches the zone contacts of that type, and Contact with
    ''' an explicit list reaches exactly the listed users.
    ''' </summary>
    <Fact>
    Public Sub AlertReachesTheStoresManagersTheContactsOfATypeOrAListOfUsers()
        ' Both users belong to store 34130, but only the one in the group whose Usage1 is 1 << 42
        ' is expected as a Manager recipient. The contact is tied to its user only through the
        ' matching UserName 'contact.340132'.
        Sql("REPLACE INTO Users (UserID, UserName) VALUES (340130, 'mgr.340130'), (340131, 'clerk.340131'), (340132, 'contact.340132');
             DELETE FROM EntityUser WHERE EntityID = 34130; INSERT INTO EntityUser (EntityID, UserID) VALUES (34130, 340130), (34130, 340131);
             DELETE FROM GroupUser WHERE UserID IN (340130, 340131); REPLACE INTO `Group` (GroupID, GroupName, Usage1) VALUES (340133, 'Managers 340133', 1 << 42), (340134, 'Clerks 340134', 1);
             INSERT INTO GroupUser (UserID, GroupID) VALUES (340130, 340133), (340131, 340134);
             DELETE FROM ZoneContact WHERE ContactTypeID = 34135; DELETE FROM Contact WHERE ContactID = 340136; INSERT INTO Contact (ContactID, UserName) VALUES (340136, 'contact.340132');
             REPLACE INTO ContactType (ContactTypeID, Description) VALUES (34135, 'Area managers 34135'); INSERT INTO ZoneContact (ZoneID, ContactID, ContactTypeID) VALUES (34137, 340136, 34135)")
        ' Raises an alert on store 34130 with no single user id. Only the target, the contact type
        ' and the optional list of user ids (as strings) vary between calls.
        Dim raise = Function(target As Alert.AlertTarget, contactType As Integer, users As List(Of String)) AlertService.InsertAlert(New Alert With {.Subject = "Alert 34130", .StartDate = #3/9/2026#, .EndDate = #3/20/2026#, .Type = "General", .EntityId = 34130}, target, 34130, 0, 0, contactType, "Users", users)
        ' Returns the recipients of an alert as user ids sorted and joined with commas, e.g.
        ' "340131,340132".
        Dim recipients = Function(alertID As Integer) CStr(Sql($"SELECT GROUP_CONCAT(UserID ORDER BY UserID) FROM AlertUser WHERE AlertID = {alertID}"))
        Assert.Equal("340130", recipients(raise(Alert.AlertTarget.Manager, 0, Nothing)))
        Assert.Equal("340132", recipients(raise(Alert.AlertTarget.Contact, 34135, Nothing)))
        ' Contact type 0 with a list sends to the listed ids; a clerk who is not a contact is
        ' included.
        Assert.Equal("340131,340132", recipients(raise(Alert.AlertTarget.Contact, 0, New List(Of String) From {"340131", "340132"})))
    End Sub

    ''' <summary>
    ''' When a store gets a second unacknowledged Labour alert, the earlier one can be removed.
    ''' Acknowledging the latest one for all its users leaves no unacknowledged labour alert.
    ''' </summary>
    <Fact>
    Public Sub StoresLabourAlertsThatNobodyAcknowledgedGiveWayToTheLatest()
        ' AlertUser rows are deleted through a join before their Alert rows, so no recipient row
        ' is left pointing at a deleted alert.
        Sql("DELETE u FROM AlertUser u JOIN Alert a ON a.AlertID = u.AlertID WHERE a.EntityId = 34140; DELETE FROM Alert WHERE EntityId = 34140; REPLACE INTO Users (UserID, UserName) VALUES (340140, 'labour.340140')")
        Dim raise = Function() AlertService.InsertAlert(New Alert With {.Subject = "Labour 34140", .StartDate = #3/9/2026#, .EndDate = #3/20/2026#, .Type = "Labour", .EntityId = 34140}, Alert.AlertTarget.User, 34140, 0, 340140, 0)
        Dim first = raise()
        Dim latest = raise()
        ' With two unacknowledged labour alerts, the result equals the id of the latest one, not a
        ' count.
        Assert.Equal(latest, AlertService.PreviousLabourAlertsNotAcknowledged(34140))
        ' Removes the labour alerts that came before the given one, so the first alert is gone
        ' while the latest stays.
        AlertService.RemovePreviousDisregardedLabourAlerts(latest)
        Assert.Null(AlertService.GetAlertById(first))
        AlertService.AcknowledgeAllUserAlertsByAlertId(latest, #3/10/2026#)
        ' After every user acknowledges the latest alert, the result is 0.
        Assert.Equal(0, AlertService.PreviousLabourAlertsNotAcknowledged(34140))
    End Sub

    <Fact>
    Public Sub UnknownAlertIsNotFound()
        ' An id with no alert row yields Nothing, not an exception.
        Assert.Null(AlertService.GetAlertById(119999))
    End Sub

End Class
