CREATE PROCEDURE qryMMSEntityFee_ListByEntityIDs(IN entityIds VARCHAR(4000))
SELECT f.* FROM EntityFee f WHERE FIND_IN_SET(f.EntityID, REPLACE(entityIds, ' ', '')) > 0 ORDER BY f.EntityID, f.FeeID;
