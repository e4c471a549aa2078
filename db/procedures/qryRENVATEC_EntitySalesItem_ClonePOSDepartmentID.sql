CREATE PROCEDURE qryRENVATEC_EntitySalesItem_ClonePOSDepartmentID(IN entityIDFrom BIGINT, IN entityIDTo BIGINT)
  UPDATE EntitySalesItem t JOIN EntitySalesItem f ON f.SalesItemID = t.SalesItemID AND f.EntityID = entityIDFrom
  SET t.POSDepartmentID = f.POSDepartmentID
  WHERE t.EntityID = entityIDTo;
