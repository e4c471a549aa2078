CREATE PROCEDURE qryRENVATECPollPOS_GetEntityByPollPOSID(IN pollPOSID BIGINT, IN entityID BIGINT)
SELECT p.*, c.EntityID FROM PollPOS p JOIN PollConfiguration c ON c.POSSystem = CAST(p.PollPOSID AS CHAR)
WHERE p.PollPOSID = pollPOSID AND c.EntityID = entityID;
