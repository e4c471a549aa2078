CREATE PROCEDURE qryRENVATECEntitySalesItemTaxCode_GetTotalTax(IN entityID BIGINT, IN salesItemID BIGINT)
  SELECT SUM(c.Tax) AS Tax
  FROM TaxCode c
  WHERE c.TaxCodeID IN (SELECT t.TaxCodeID FROM EntitySalesItemTaxCode t WHERE t.EntityID = entityID AND t.SalesItemID = salesItemID);
