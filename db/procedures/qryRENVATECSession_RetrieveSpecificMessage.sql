CREATE PROCEDURE qryRENVATECSession_RetrieveSpecificMessage(IN entityId INT, IN serviceType VARCHAR(50), IN commandId INT, IN status INT)
SELECT c.* FROM SessionCommand c
WHERE c.SessionCommandID = commandId AND c.EntityID = entityId AND (c.ServiceType IS NULL OR c.ServiceType = serviceType) AND (status = -1 OR c.Status = status);
