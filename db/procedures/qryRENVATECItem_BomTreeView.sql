-- the item's bill of materials as a tree at the items' own unit costs (qryRENVATECItem_BomTreeViewByEntityID without a store)
CREATE PROCEDURE qryRENVATECItem_BomTreeView(IN itemID BIGINT, IN zoneIDFilter INT, IN serviceTypeIDFilter INT)
  CALL qryRENVATECItem_BomTreeViewByEntityID(itemID, NULL, zoneIDFilter, serviceTypeIDFilter);
