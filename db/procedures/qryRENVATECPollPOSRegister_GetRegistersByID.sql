CREATE PROCEDURE qryRENVATECPollPOSRegister_GetRegistersByID(IN entityID BIGINT, IN registerID BIGINT)
SELECT r.* FROM PollPOSRegister r WHERE r.EntityID = entityID AND r.RegisterID = registerID;
