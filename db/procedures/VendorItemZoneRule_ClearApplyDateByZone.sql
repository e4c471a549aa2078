CREATE PROCEDURE VendorItemZoneRule_ClearApplyDateByZone(IN zoneId INT, IN zoneTypeId INT)
UPDATE VendorItemZoneRule r JOIN Zone z ON z.ZoneID = r.ZoneID SET r.ApplyDate = NULL WHERE r.ZoneID = zoneId AND z.ZoneTypeID = zoneTypeId;
