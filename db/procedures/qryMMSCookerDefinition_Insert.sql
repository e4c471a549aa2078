DROP PROCEDURE IF EXISTS qryMMSCookerDefinition_Insert;
CREATE PROCEDURE qryMMSCookerDefinition_Insert(IN cookerName VARCHAR(255), IN itemID BIGINT, IN minQty DOUBLE, IN maxQty DOUBLE, IN cookTime DOUBLE, IN capacity DOUBLE, IN preference INT)
INSERT INTO CookerDefinition (CookerName, ItemID, MinQty, MaxQty, CookTime, Capacity, Preference) VALUES (cookerName, itemID, minQty, maxQty, cookTime, capacity, preference);
