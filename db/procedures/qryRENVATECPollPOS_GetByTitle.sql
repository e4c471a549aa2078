CREATE PROCEDURE qryRENVATECPollPOS_GetByTitle(IN registerType VARCHAR(100))
SELECT p.* FROM PollPOS p WHERE p.Title = registerType ORDER BY p.PollPOSID;
