CREATE PROCEDURE qryMMSSalesItem_GetPollingInfo(IN salesItemId BIGINT)
  SELECT s.SalesItemID, s.SalesUnitAmount, s.SalesUnit, s.InventoryLinkID, s.Description FROM SalesItem s WHERE s.SalesItemID = salesItemId;
