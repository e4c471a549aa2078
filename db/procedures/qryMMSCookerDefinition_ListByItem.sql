DROP PROCEDURE IF EXISTS qryMMSCookerDefinition_ListByItem;
CREATE PROCEDURE qryMMSCookerDefinition_ListByItem(IN itemID BIGINT)
SELECT c.* FROM CookerDefinition c WHERE c.ItemID = itemID ORDER BY c.Preference, c.CookerName;
