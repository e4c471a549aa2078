CREATE PROCEDURE qryMMSTaxCode_SelectAll()
SELECT t.* FROM TaxCode t ORDER BY t.TaxCodeID;
