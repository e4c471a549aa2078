CREATE PROCEDURE qryMMSSalesItemGroup_ListAll_Exclude()
-- The sales item groups, leaving out those that hold no sales item
SELECT g.SalesItemGroupID, g.SalesItemGroup, g.Description FROM SalesItemGroup g WHERE EXISTS (SELECT 1 FROM SalesItem s WHERE s.GroupID = g.SalesItemGroupID) ORDER BY g.SalesItemGroup, g.SalesItemGroupID;
