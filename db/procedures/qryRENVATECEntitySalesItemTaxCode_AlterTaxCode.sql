-- every sales item of the store that carries a tax code carries this one instead
CREATE PROCEDURE qryRENVATECEntitySalesItemTaxCode_AlterTaxCode(IN entityID INT, IN taxCodeID VARCHAR(50))
  UPDATE IGNORE EntitySalesItemTaxCode t SET t.TaxCodeID = CAST(taxCodeID AS SIGNED) WHERE t.EntityID = entityID;
