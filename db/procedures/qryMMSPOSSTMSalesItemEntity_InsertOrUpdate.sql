CREATE PROCEDURE qryMMSPOSSTMSalesItemEntity_InsertOrUpdate(IN entityID BIGINT, IN zoneID INT, IN salesItemID BIGINT, IN onPrepScreens VARCHAR(50), IN value5 VARCHAR(50))
INSERT INTO POSSTMSalesItemEntity (EntityID, SalesItemID, OnPrepScreens)
SELECT z.EntityID, salesItemID, COALESCE(NULLIF(onPrepScreens, ''), value5)
FROM (SELECT entityID AS EntityID FROM DUAL WHERE entityID > 0 UNION SELECT ez.EntityID FROM EntityZone ez WHERE zoneID > 0 AND ez.ZoneID = zoneID) z
ON DUPLICATE KEY UPDATE OnPrepScreens = COALESCE(NULLIF(onPrepScreens, ''), value5);
