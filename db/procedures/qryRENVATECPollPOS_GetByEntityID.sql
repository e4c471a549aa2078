CREATE PROCEDURE qryRENVATECPollPOS_GetByEntityID(IN entityID BIGINT)
SELECT p.*, c.EntityID FROM PollPOS p JOIN PollConfiguration c ON c.POSSystem = CAST(p.PollPOSID AS CHAR) WHERE c.EntityID = entityID;
