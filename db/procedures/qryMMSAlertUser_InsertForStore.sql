CREATE PROCEDURE qryMMSAlertUser_InsertForStore(IN alertID INT, IN entityID BIGINT)
INSERT IGNORE INTO AlertUser (AlertID, UserID) SELECT alertID, e.UserID FROM EntityUser e WHERE e.EntityID = entityID;
