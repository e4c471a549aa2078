CREATE PROCEDURE qryRENVATECPollPOSRegister_GetRegistersByEntityID(IN entityID BIGINT)
SELECT r.* FROM PollPOSRegister r WHERE r.EntityID = entityID ORDER BY r.RegisterNumber;
