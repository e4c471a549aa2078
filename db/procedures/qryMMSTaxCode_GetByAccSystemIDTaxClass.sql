CREATE PROCEDURE qryMMSTaxCode_GetByAccSystemIDTaxClass(IN accSystemID BIGINT, IN taxClass VARCHAR(50))
SELECT t.TaxCodeID, t.Tax, t.AccSystemID, t.TaxClass FROM TaxCode t WHERE t.AccSystemID = accSystemID AND t.TaxClass = taxClass ORDER BY t.TaxCodeID;
