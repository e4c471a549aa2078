CREATE PROCEDURE qryRENVATECPollPOS_GetByRegisterType(IN registerType VARCHAR(50))
SELECT p.* FROM PollPOS p WHERE p.RegisterType = registerType ORDER BY p.PollPOSID;
