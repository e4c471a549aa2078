DELIMITER //
CREATE PROCEDURE qryMMSItem_MultiStoreSetupItemQty(IN applyToItems TEXT, IN applyToEntities TEXT, IN buildToLevelQty DOUBLE, IN minLevelQty DOUBLE, IN maxLevelQty DOUBLE, IN reorderLevelQty DOUBLE)
BEGIN
  -- Each item listed at each store listed takes the levels given; a level left at Double's lowest value stays as it is.
  INSERT IGNORE INTO ItemQty (EntityID, ItemID)
  SELECT e.EntityID, i.ItemID
  FROM JSON_TABLE(CONCAT('[', applyToItems, ']'), '$[*]' COLUMNS (ItemID BIGINT PATH '$')) AS i
  JOIN JSON_TABLE(CONCAT('[', applyToEntities, ']'), '$[*]' COLUMNS (EntityID BIGINT PATH '$')) AS e;
  UPDATE ItemQty q SET
    q.BuildToLevel_qty = IF(buildToLevelQty = -1.7976931348623157E308, q.BuildToLevel_qty, buildToLevelQty),
    q.MinLevel_qty = IF(minLevelQty = -1.7976931348623157E308, q.MinLevel_qty, minLevelQty),
    q.MaxLevel_qty = IF(maxLevelQty = -1.7976931348623157E308, q.MaxLevel_qty, maxLevelQty),
    q.ReorderLevel_qty = IF(reorderLevelQty = -1.7976931348623157E308, q.ReorderLevel_qty, reorderLevelQty)
  WHERE FIND_IN_SET(q.ItemID, REPLACE(applyToItems, ' ', '')) AND FIND_IN_SET(q.EntityID, REPLACE(applyToEntities, ' ', ''));
END//
DELIMITER ;
