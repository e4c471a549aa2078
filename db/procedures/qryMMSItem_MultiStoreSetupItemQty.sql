DELIMITER //
CREATE PROCEDURE qryMMSItem_MultiStoreSetupItemQty(IN applyToItems TEXT, IN applyToEntities TEXT, IN buildToLevelQty DOUBLE, IN minLevelQty DOUBLE, IN maxLevelQty DOUBLE, IN reorderLevelQty DOUBLE)
BEGIN
  -- Each item listed at each store listed takes the levels given; a level left at Double's lowest value (sent as NULL) stays as it is.
  INSERT IGNORE INTO ItemQty (EntityID, ItemID)
  SELECT e.EntityID, i.ItemID
  FROM JSON_TABLE(CONCAT('[', applyToItems, ']'), '$[*]' COLUMNS (ItemID BIGINT PATH '$')) AS i
  JOIN JSON_TABLE(CONCAT('[', applyToEntities, ']'), '$[*]' COLUMNS (EntityID BIGINT PATH '$')) AS e;
  UPDATE ItemQty q SET
    q.BuildToLevel_qty = COALESCE(buildToLevelQty, q.BuildToLevel_qty),
    q.MinLevel_qty = COALESCE(minLevelQty, q.MinLevel_qty),
    q.MaxLevel_qty = COALESCE(maxLevelQty, q.MaxLevel_qty),
    q.ReorderLevel_qty = COALESCE(reorderLevelQty, q.ReorderLevel_qty)
  WHERE FIND_IN_SET(q.ItemID, REPLACE(applyToItems, ' ', '')) AND FIND_IN_SET(q.EntityID, REPLACE(applyToEntities, ' ', ''));
END//
DELIMITER ;
