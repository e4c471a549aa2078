-- the sales item's recipe as a tree at the items' own unit costs (qryMMSalesItem_RecipeTreeViewByEntityID without a store)
CREATE PROCEDURE qryMMSalesItem_RecipeTreeView(IN salesitemID BIGINT, IN zoneIDFilter INT, IN serviceTypeIDFilter INT, OUT maxID INT)
  CALL qryMMSalesItem_RecipeTreeViewByEntityID(salesitemID, NULL, zoneIDFilter, serviceTypeIDFilter, maxID);
