-- the store's price of the sales item and the sum of its tax codes' rates
CREATE PROCEDURE qryRENVATECEntitySalesItem_ListByEntityIDSalesItemIDForPOS(IN entityID BIGINT, IN salesItemID BIGINT)
  SELECT es.EntityID, es.SalesItemID, es.SalesUnitPrice,
    IFNULL((SELECT SUM(c.Tax) FROM TaxCode c WHERE c.TaxCodeID IN (SELECT t.TaxCodeID FROM EntitySalesItemTaxCode t WHERE t.EntityID = es.EntityID AND t.SalesItemID = es.SalesItemID)), 0) AS GST
  FROM EntitySalesItem es WHERE es.EntityID = entityID AND es.SalesItemID = salesItemID;
