CREATE PROCEDURE qryMMSEntityAccSystemAccCode_InsertDefault(IN entityId BIGINT, IN accSystemID BIGINT)
INSERT INTO EntityAccSystemAccCode (EntityID, AccSystemID, AccCode, AccNumber, AccCategory, AccClass)
SELECT entityId, d.AccSystemID, d.AccCode, d.AccNumber, d.AccCategory, d.AccClass FROM EntityAccSystemAccCode d
WHERE d.EntityID = 0 AND d.AccSystemID = accSystemID AND NOT EXISTS (SELECT 1 FROM EntityAccSystemAccCode c WHERE c.EntityID = entityId AND c.AccSystemID = accSystemID AND c.AccCode = d.AccCode);
