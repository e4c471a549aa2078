CREATE PROCEDURE AccSystemTaxClass_ListByAccSystemID(IN id BIGINT)
SELECT t.* FROM AccSystemTaxClass t WHERE t.AccSystemID = id ORDER BY t.TaxClass;
