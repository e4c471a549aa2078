CREATE PROCEDURE qryMMSAlert_GetAutoOpenCountForUser(IN userID BIGINT, IN forDate DATETIME)
SELECT COUNT(*) FROM Alert a JOIN AlertUser u ON u.AlertID = a.AlertID
WHERE u.UserID = userID AND a.AutoOpen AND u.AcknowledgedOn IS NULL AND forDate >= a.StartDate AND (a.EndDate IS NULL OR forDate <= a.EndDate);
