CREATE PROCEDURE qryMMSEntityAccSystemAccCode_Insert(IN entityID BIGINT, IN accSystemID BIGINT, IN accCode VARCHAR(50), IN accNumber BIGINT, IN accCategory VARCHAR(50), IN accClass VARCHAR(50))
INSERT INTO EntityAccSystemAccCode (EntityID, AccSystemID, AccCode, AccNumber, AccCategory, AccClass) VALUES (entityID, accSystemID, accCode, accNumber, accCategory, accClass);
