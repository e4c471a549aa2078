CREATE PROCEDURE qryMMSAlert_ListForUser(IN userID BIGINT, IN forDate DATETIME)
SELECT a.AlertID FROM Alert a JOIN AlertUser u ON u.AlertID = a.AlertID
WHERE u.UserID = userID AND u.AcknowledgedOn IS NULL AND forDate >= a.StartDate AND (a.EndDate IS NULL OR forDate <= a.EndDate) ORDER BY a.AlertID;
