CREATE PROCEDURE qryMMS_TaxCode_Update(IN taxCodeId SMALLINT, IN description VARCHAR(100), IN tax DOUBLE, IN defaultInItemTaxControl BOOLEAN)
UPDATE TaxCode t SET t.Description = description, t.Tax = tax, t.DefaultInItemTaxControl = defaultInItemTaxControl WHERE t.TaxCodeID = taxCodeId;
