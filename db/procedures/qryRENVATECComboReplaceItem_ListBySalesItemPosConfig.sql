-- the replace items of the sales item's translation at the POS configuration
CREATE PROCEDURE qryRENVATECComboReplaceItem_ListBySalesItemPosConfig(IN salesItemID BIGINT, IN posConfigID INT)
  SELECT r.ComboReplaceItemID, r.PLUToReplace, r.Description, r.PolledDataTranslationID
  FROM ComboReplaceItem r JOIN PolledDataTranslation t ON t.PolledDataTranslationID = r.PolledDataTranslationID
  WHERE t.SalesItemID = salesItemID AND t.PosConfigID = posConfigID ORDER BY r.ComboReplaceItemID;
