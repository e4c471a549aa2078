CREATE PROCEDURE qryRENVATECSession_SendPOSCommand(IN entityId INT, IN pOSCommand VARCHAR(50), IN noCheck INT)
INSERT INTO SessionCommand (EntityID, CommandType, IssuedDate)
SELECT entityId, pOSCommand, NOW() FROM DUAL
WHERE noCheck <> 0 OR NOT EXISTS (SELECT 1 FROM SessionCommand s WHERE s.EntityID = entityId AND s.CommandType = pOSCommand AND s.Status = 0);
