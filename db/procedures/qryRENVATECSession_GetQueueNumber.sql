CREATE PROCEDURE qryRENVATECSession_GetQueueNumber(IN entityId INT, IN serviceType VARCHAR(50), OUT queueNumber INT)
SET queueNumber = (SELECT MAX(s.QueueNumber) FROM Session s WHERE s.EntityID = entityId AND s.ServiceType = serviceType);
