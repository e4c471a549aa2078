CREATE PROCEDURE qryMMSTaxCode_GetDefaultInItemTaxControl()
SELECT t.* FROM TaxCode t WHERE t.DefaultInItemTaxControl ORDER BY t.TaxCodeID LIMIT 1;
