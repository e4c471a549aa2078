CREATE PROCEDURE qryMMSEntityItem_InsertForAllEntity(IN itemId BIGINT, IN status TINYINT UNSIGNED)
INSERT IGNORE INTO EntityItem (EntityID, ItemID, InUse, PerformStockCount, IntroductionDate)
SELECT e.EntityID, itemId, TRUE, status <> 0, NOW() FROM Entity e;
