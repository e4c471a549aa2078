DROP PROCEDURE IF EXISTS qryMMSCookerDefinition_Update;
CREATE PROCEDURE qryMMSCookerDefinition_Update(IN cookerDefinitionID BIGINT, IN cookerName VARCHAR(255), IN itemID BIGINT, IN minQty DOUBLE, IN maxQty DOUBLE, IN cookTime DOUBLE, IN capacity DOUBLE, IN preference INT)
UPDATE CookerDefinition c SET c.CookerName = cookerName, c.ItemID = itemID, c.MinQty = minQty, c.MaxQty = maxQty, c.CookTime = cookTime, c.Capacity = capacity, c.Preference = preference WHERE c.CookerDefinitionID = cookerDefinitionID;
