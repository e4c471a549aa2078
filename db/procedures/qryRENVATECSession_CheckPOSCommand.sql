CREATE PROCEDURE qryRENVATECSession_CheckPOSCommand(IN entityId INT, IN pOSCommand VARCHAR(50))
SELECT s.* FROM SessionCommand s WHERE s.EntityID = entityId AND s.CommandType = pOSCommand AND s.Status = 0 ORDER BY s.SessionCommandID DESC LIMIT 1;
