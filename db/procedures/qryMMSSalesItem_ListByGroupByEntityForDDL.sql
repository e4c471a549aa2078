-- the group's sales items that the store has, for a drop-down
CREATE PROCEDURE qryMMSSalesItem_ListByGroupByEntityForDDL(IN iD BIGINT, IN entityID BIGINT)
  SELECT s.SalesItemID, s.ItemCode, s.Description FROM SalesItem s JOIN EntitySalesItem e ON e.SalesItemID = s.SalesItemID AND e.EntityID = entityID
  WHERE s.GroupID = iD ORDER BY s.Description, s.SalesItemID;
