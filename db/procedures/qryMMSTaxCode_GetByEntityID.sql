CREATE PROCEDURE qryMMSTaxCode_GetByEntityID(IN entityID BIGINT)
SELECT t.* FROM TaxCode t JOIN EntityAcc a ON a.AccSystemID = t.AccSystemID AND a.TaxClass = t.TaxClass WHERE a.EntityID = entityID ORDER BY a.EntityAccID LIMIT 1;
