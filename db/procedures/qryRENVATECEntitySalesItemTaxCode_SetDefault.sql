-- the stores of the comma list take the default store's sales-item tax codes in place of their own
DELIMITER //
CREATE PROCEDURE qryRENVATECEntitySalesItemTaxCode_SetDefault(IN defaultID BIGINT, IN setupIDs TEXT)
BEGIN
  DELETE t FROM EntitySalesItemTaxCode t WHERE FIND_IN_SET(t.EntityID, REPLACE(setupIDs, ' ', '')) > 0 AND t.EntityID <> defaultID;
  INSERT INTO EntitySalesItemTaxCode (EntityID, SalesItemID, ServiceTypeID, TaxCodeID)
  SELECT e.EntityID, d.SalesItemID, d.ServiceTypeID, d.TaxCodeID
  FROM EntitySalesItemTaxCode d JOIN Entity e ON FIND_IN_SET(e.EntityID, REPLACE(setupIDs, ' ', '')) > 0 AND e.EntityID <> d.EntityID
  WHERE d.EntityID = defaultID;
END//
DELIMITER ;
