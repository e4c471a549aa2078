DROP PROCEDURE IF EXISTS qryMMSMPC_IsDuplicateConfig;
CREATE PROCEDURE qryMMSMPC_IsDuplicateConfig(IN mpcConfigTypeID BIGINT, IN itemID BIGINT, IN salesItemID BIGINT, IN entityID BIGINT)
SELECT COUNT(*) FROM MPCConfig m WHERE m.MPCConfigTypeID = mpcConfigTypeID AND m.ItemID = itemID AND m.SalesItemID = salesItemID AND m.EntityID = entityID;
