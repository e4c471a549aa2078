CREATE PROCEDURE qryMMSTaxCode_GetByDescription(IN description VARCHAR(100))
SELECT t.* FROM TaxCode t WHERE t.Description = description ORDER BY t.TaxCodeID;
