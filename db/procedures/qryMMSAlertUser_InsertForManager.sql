-- the alert goes to the store's users whose security group grants manager access (Permission.ManagerAccess, task 42: bit 42 of Usage1)
CREATE PROCEDURE qryMMSAlertUser_InsertForManager(IN alertID INT, IN entityID BIGINT)
  INSERT IGNORE INTO AlertUser (AlertID, UserID)
  SELECT DISTINCT alertID, eu.UserID FROM EntityUser eu JOIN GroupUser gu ON gu.UserID = eu.UserID JOIN `Group` g ON g.GroupID = gu.GroupID
  WHERE eu.EntityID = entityID AND g.Usage1 & (1 << 42) <> 0;
