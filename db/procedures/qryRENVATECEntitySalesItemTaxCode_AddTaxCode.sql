DELIMITER //
-- adds the tax code to each sales item of the comma list at the store for the service type; deleteAll = 1 first takes those items' other codes off
CREATE PROCEDURE qryRENVATECEntitySalesItemTaxCode_AddTaxCode(IN entityID INT, IN taxCodeID VARCHAR(50), IN salesItemIDString TEXT, IN deleteAll INT, IN serviceTypeID INT)
BEGIN
  IF deleteAll = 1 THEN
    DELETE t FROM EntitySalesItemTaxCode t
    WHERE t.EntityID = entityID AND t.ServiceTypeID = serviceTypeID AND FIND_IN_SET(t.SalesItemID, REPLACE(salesItemIDString, ' ', '')) > 0;
  END IF;
  INSERT IGNORE INTO EntitySalesItemTaxCode (EntityID, SalesItemID, ServiceTypeID, TaxCodeID)
  SELECT entityID, s.SalesItemID, serviceTypeID, CAST(taxCodeID AS SIGNED)
  FROM JSON_TABLE(CONCAT('[', REPLACE(salesItemIDString, ' ', ''), ']'), '$[*]' COLUMNS (SalesItemID BIGINT PATH '$')) AS s;
END//
DELIMITER ;
