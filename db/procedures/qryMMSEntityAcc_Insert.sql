CREATE PROCEDURE qryMMSEntityAcc_Insert(IN entityID BIGINT, IN accSystemID BIGINT)
INSERT INTO EntityAcc (EntityID, AccSystemID) VALUES (entityID, accSystemID);
