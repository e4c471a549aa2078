DELIMITER //
-- every sales item of the store that carries a tax code carries this one instead (an item that already carries it keeps no other)
CREATE PROCEDURE qryRENVATECEntitySalesItemTaxCode_AlterTaxCode(IN entityID INT, IN taxCodeID VARCHAR(50))
BEGIN
  UPDATE IGNORE EntitySalesItemTaxCode t SET t.TaxCodeID = CAST(taxCodeID AS SIGNED) WHERE t.EntityID = entityID;
  DELETE t FROM EntitySalesItemTaxCode t WHERE t.EntityID = entityID AND t.TaxCodeID <> CAST(taxCodeID AS SIGNED);
END//
DELIMITER ;
