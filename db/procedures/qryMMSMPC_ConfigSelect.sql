DROP PROCEDURE IF EXISTS qryMMSMPC_ConfigSelect;
CREATE PROCEDURE qryMMSMPC_ConfigSelect(IN entityId BIGINT)
SELECT m.* FROM MPCConfig m WHERE m.EntityID = entityId ORDER BY m.MPCConfigTypeID, m.SortOrder, m.MPCConfigID;
