DROP PROCEDURE IF EXISTS qryMMSMPCSortOrder_InsertUpdate;
CREATE PROCEDURE qryMMSMPCSortOrder_InsertUpdate(IN entityID BIGINT, IN mpcConfigTypeID BIGINT, IN itemID BIGINT, IN salesItemID BIGINT, IN sortOrder INT)
INSERT INTO MPCSortOrder (EntityID, MPCConfigTypeID, ItemID, SalesItemID, SortOrder) VALUES (entityID, mpcConfigTypeID, itemID, salesItemID, sortOrder)
ON DUPLICATE KEY UPDATE SortOrder = VALUES(SortOrder);
