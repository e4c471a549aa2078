CREATE PROCEDURE qryRENVATECEntitySalesItemTaxCode_GetTotalTaxByServiceType(IN entityID BIGINT, IN salesItemID BIGINT, IN serviceTypeID INT)
  SELECT SUM(c.Tax) AS Tax
  FROM EntitySalesItemTaxCode t JOIN TaxCode c ON c.TaxCodeID = t.TaxCodeID
  WHERE t.EntityID = entityID AND t.SalesItemID = salesItemID AND t.ServiceTypeID = serviceTypeID;
