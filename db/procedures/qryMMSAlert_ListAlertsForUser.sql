CREATE PROCEDURE qryMMSAlert_ListAlertsForUser(IN userID BIGINT)
SELECT a.AlertID, a.CreatedByUser, a.DateCreated, a.Subject, a.Description, a.SentTo, a.StartDate, a.EndDate, a.Frequency, a.AutoOpen, a.Type, a.EntityId, u.AcknowledgedOn FROM Alert a JOIN AlertUser u ON u.AlertID = a.AlertID WHERE u.UserID = userID ORDER BY a.StartDate DESC, a.AlertID DESC;
