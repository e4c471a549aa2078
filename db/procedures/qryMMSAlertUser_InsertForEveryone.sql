CREATE PROCEDURE qryMMSAlertUser_InsertForEveryone(IN alertID INT)
INSERT IGNORE INTO AlertUser (AlertID, UserID) SELECT alertID, u.UserID FROM Users u;
