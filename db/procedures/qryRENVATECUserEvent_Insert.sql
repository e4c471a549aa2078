CREATE PROCEDURE qryRENVATECUserEvent_Insert(IN userID BIGINT, IN eventDateTime DATETIME, IN eventEnum INT, IN byUserFullName VARCHAR(100), IN userEventID BIGINT)
INSERT INTO UserEvent (UserID, EventDateTime, EventEnum, ByUserFullName) VALUES (userID, eventDateTime, eventEnum, byUserFullName);
