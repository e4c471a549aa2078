CREATE PROCEDURE qryMMSTaxCode_GetByAccSystemIDTaxClass(IN accSystemID BIGINT, IN taxClass VARCHAR(50))
SELECT t.* FROM TaxCode t WHERE t.AccSystemID = accSystemID AND t.TaxClass = taxClass ORDER BY t.TaxCodeID;
