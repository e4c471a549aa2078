-- a new sales item takes the default tax code (the first DefaultInItemTaxControl one) at each store that carries it and has no code for it yet
CREATE PROCEDURE qryRENVATECEntitySalesItemTaxCode_InsertNewSalesItem(IN salesItemID BIGINT)
  INSERT INTO EntitySalesItemTaxCode (EntityID, SalesItemID, TaxCodeID)
  SELECT es.EntityID, es.SalesItemID, t.TaxCodeID
  FROM EntitySalesItem es JOIN (SELECT MIN(c.TaxCodeID) AS TaxCodeID FROM TaxCode c WHERE c.DefaultInItemTaxControl) t ON t.TaxCodeID IS NOT NULL
  WHERE es.SalesItemID = salesItemID AND NOT EXISTS (SELECT 1 FROM EntitySalesItemTaxCode x WHERE x.EntityID = es.EntityID AND x.SalesItemID = es.SalesItemID);
