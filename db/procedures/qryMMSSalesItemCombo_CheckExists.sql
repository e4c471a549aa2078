CREATE PROCEDURE qryMMSSalesItemCombo_CheckExists(IN comboItemID BIGINT, IN salesItemID BIGINT, IN serviceTypeId INT, IN zoneID INT)
  SELECT CAST(COUNT(*) AS SIGNED) FROM SalesItemCombo c
  WHERE c.ComboItemID = comboItemID AND c.SalesItemID = salesItemID AND c.ServiceTypeID = serviceTypeId AND c.ZoneID = zoneID;
