CREATE PROCEDURE qryMMSAlertUser_InsertForZone(IN alertID INT, IN zoneID INT)
INSERT IGNORE INTO AlertUser (AlertID, UserID) SELECT DISTINCT alertID, e.UserID FROM EntityUser e JOIN EntityZone z ON z.EntityID = e.EntityID WHERE z.ZoneID = zoneID;
