CREATE PROCEDURE SalesItemGroup_FindItemAny(IN `group` VARCHAR(50))
  SELECT g.SalesItemGroupID, g.SalesItemGroup, g.Description FROM SalesItemGroup g WHERE g.SalesItemGroup = `group` ORDER BY g.SalesItemGroupID;
