CREATE PROCEDURE qryMMSAlert_AcknowledgeUserAlertsByAlertId(IN alertId INT, IN acknowledgeOn DATETIME)
UPDATE AlertUser u SET u.AcknowledgedOn = acknowledgeOn WHERE u.AlertID = alertId AND u.AcknowledgedOn IS NULL;
