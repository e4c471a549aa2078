CREATE PROCEDURE qryMMSAlertUser_Insert(IN alertID INT, IN forUser BIGINT)
INSERT IGNORE INTO AlertUser (AlertID, UserID) VALUES (alertID, forUser);
