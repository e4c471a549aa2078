CREATE PROCEDURE qryRENVATECItemCharacteristic_DeleteByItemID(IN itemID BIGINT)
DELETE c FROM ItemCharacteristic c WHERE c.ItemID = itemID;
