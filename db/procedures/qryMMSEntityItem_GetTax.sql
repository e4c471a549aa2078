CREATE PROCEDURE qryMMSEntityItem_GetTax(IN entityId BIGINT, IN itemId BIGINT)
-- The store item's taxable flag and tax code's rate, taxable from its tax effective date (unset: always)
SELECT ei.EntityID, ei.ItemID, IFNULL(ei.TaxableFlag, 0) <> 0 AS TaxableFlag, IFNULL(t.Tax, 0) AS Tax, IFNULL(ei.TaxEffectiveFromDate, '1900-01-01') AS EffectiveDate
FROM EntityItem ei LEFT JOIN TaxCode t ON t.TaxCodeID = ei.TaxCodeID
WHERE ei.EntityID = entityId AND ei.ItemID = itemId;
