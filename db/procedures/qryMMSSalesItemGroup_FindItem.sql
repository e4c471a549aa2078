-- another sales item group that bears the name
CREATE PROCEDURE qryMMSSalesItemGroup_FindItem(IN id BIGINT, IN `group` VARCHAR(50))
  SELECT g.SalesItemGroupID, g.SalesItemGroup, g.Description FROM SalesItemGroup g WHERE g.SalesItemGroup = `group` AND g.SalesItemGroupID <> id ORDER BY g.SalesItemGroupID;
