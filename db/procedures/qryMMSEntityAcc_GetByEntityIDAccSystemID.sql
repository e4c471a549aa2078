CREATE PROCEDURE qryMMSEntityAcc_GetByEntityIDAccSystemID(IN entityID BIGINT, IN accSystemID BIGINT)
SELECT a.* FROM EntityAcc a WHERE a.EntityID = entityID AND a.AccSystemID = accSystemID ORDER BY a.EntityAccID;
