-- the alert goes to the users who are contacts of the contact type in any zone
CREATE PROCEDURE qryMMSAlertUser_InsertForContactTypeUser(IN alertID INT, IN contactTypeId INT)
  INSERT IGNORE INTO AlertUser (AlertID, UserID)
  SELECT DISTINCT alertID, u.UserID FROM ZoneContact zc JOIN Contact c ON c.ContactID = zc.ContactID JOIN Users u ON u.UserName = c.UserName WHERE zc.ContactTypeID = contactTypeId;
