CREATE PROCEDURE qryRENVATECPollPOSRegister_GetByEntityIDPollPOSID(IN entityID BIGINT, IN pollPOSID BIGINT)
SELECT r.* FROM PollPOSRegister r WHERE r.EntityID = entityID AND r.PollPOSID = pollPOSID ORDER BY r.RegisterNumber;
