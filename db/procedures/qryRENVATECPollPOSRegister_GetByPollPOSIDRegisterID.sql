CREATE PROCEDURE qryRENVATECPollPOSRegister_GetByPollPOSIDRegisterID(IN pollPosId INT, IN registerId INT)
SELECT r.* FROM PollPOSRegister r WHERE r.PollPOSID = pollPosId AND r.RegisterID = registerId;
