CREATE PROCEDURE qryRENVATECPollConfiguation_GetByEntityID(IN entityID BIGINT)
SELECT c.* FROM PollConfiguration c WHERE c.EntityID = entityID;
