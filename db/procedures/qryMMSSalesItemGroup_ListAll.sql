CREATE PROCEDURE qryMMSSalesItemGroup_ListAll()
  SELECT g.SalesItemGroupID, g.SalesItemGroup, g.Description FROM SalesItemGroup g ORDER BY g.SalesItemGroup, g.SalesItemGroupID;
