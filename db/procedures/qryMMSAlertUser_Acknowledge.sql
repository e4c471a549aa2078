CREATE PROCEDURE qryMMSAlertUser_Acknowledge(IN alertID INT, IN forUser BIGINT, IN acknowledgedOn DATETIME)
UPDATE AlertUser u SET u.AcknowledgedOn = acknowledgedOn WHERE u.AlertID = alertID AND u.UserID = forUser;
