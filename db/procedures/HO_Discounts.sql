CREATE PROCEDURE HO_Discounts(IN fiscalYear VARCHAR(10), IN periodNo INT, IN selectedEntity TEXT)
-- each chosen store's discounts of the period by discount type
SELECT s.EntityID, e.Entity, d.DiscountTypeID, t.Description, SUM(d.Quantity) AS Quantity, SUM(d.Amount) AS Amount
FROM TransactionDiscount d JOIN TransactionSummary s ON s.TransactionSummaryID = d.TransactionSummaryID
  LEFT JOIN DiscountType t ON t.DiscountTypeID = d.DiscountTypeID LEFT JOIN Entity e ON e.EntityID = s.EntityID
WHERE s.FiscalYear = fiscalYear AND s.PeriodNo = periodNo AND LOCATE(CONCAT('&[', s.EntityID, ']'), selectedEntity)
GROUP BY s.EntityID, e.Entity, d.DiscountTypeID, t.Description ORDER BY s.EntityID, d.DiscountTypeID;
