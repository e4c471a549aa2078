CREATE PROCEDURE qryRENVATECPollPOSRegister_CheckRegisterNumberExists(IN entityId BIGINT, IN registerNumber BIGINT)
SELECT EXISTS (SELECT 1 FROM PollPOSRegister r WHERE r.EntityID = entityId AND r.RegisterNumber = registerNumber);
