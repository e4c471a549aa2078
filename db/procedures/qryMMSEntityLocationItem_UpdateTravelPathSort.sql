DELIMITER //
CREATE PROCEDURE qryMMSEntityLocationItem_UpdateTravelPathSort(IN entityD BIGINT, IN locationID BIGINT, IN sortBy TINYINT UNSIGNED)
BEGIN
  -- The store location's travel path renumbered from 0 (sortBy 1: by description, 2: by code, else in its present order).
  UPDATE EntityLocationItem l
  JOIN (SELECT x.EntityLocationItemID, ROW_NUMBER() OVER (ORDER BY CASE sortBy WHEN 1 THEN i.Description WHEN 2 THEN i.ItemCode ELSE '' END, x.TravelPath, x.EntityLocationItemID) - 1 AS Position
        FROM EntityLocationItem x JOIN EntityLocation el ON el.EntityLocationID = x.EntityLocationID JOIN Item i ON i.ItemID = x.ItemID
        WHERE el.EntityID = entityD AND x.EntityLocationID = locationID) s ON s.EntityLocationItemID = l.EntityLocationItemID
  SET l.TravelPath = s.Position;
END//
DELIMITER ;
