CREATE PROCEDURE GetEntitiesByPollPosID(IN pollPosID INT)
SELECT e.* FROM Entity e JOIN PollConfiguration c ON c.EntityID = e.EntityID WHERE c.POSSystem = CAST(pollPosID AS CHAR) ORDER BY e.EntityID;
