CREATE PROCEDURE qryMMSTaxCode_GetTaxByEntityID(IN entityId BIGINT)
SELECT CAST(t.Tax AS DOUBLE) AS Tax FROM TaxCode t JOIN EntityAcc a ON a.AccSystemID = t.AccSystemID AND a.TaxClass = t.TaxClass WHERE a.EntityID = entityId ORDER BY a.EntityAccID LIMIT 1;
