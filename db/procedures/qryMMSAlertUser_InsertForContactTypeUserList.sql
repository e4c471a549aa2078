-- the alert goes to each user of the comma list
CREATE PROCEDURE qryMMSAlertUser_InsertForContactTypeUserList(IN alertID INT, IN splitIds TEXT)
  INSERT IGNORE INTO AlertUser (AlertID, UserID) SELECT alertID, u.UserID FROM Users u WHERE FIND_IN_SET(u.UserID, REPLACE(splitIds, ' ', '')) > 0;
