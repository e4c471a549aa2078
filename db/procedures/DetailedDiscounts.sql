CREATE PROCEDURE DetailedDiscounts(IN fiscalYear VARCHAR(10), IN periodNo INT)
-- every discount given in the period, store by store, with its type, who authorised it and why
SELECT s.EntityID, e.Entity, s.TransactionDate, d.DiscountTypeID, t.Description AS DiscountType, d.AuthoriserName, d.Comment, d.Quantity, d.Amount
FROM TransactionDiscount d JOIN TransactionSummary s ON s.TransactionSummaryID = d.TransactionSummaryID
  LEFT JOIN DiscountType t ON t.DiscountTypeID = d.DiscountTypeID LEFT JOIN Entity e ON e.EntityID = s.EntityID
WHERE s.FiscalYear = fiscalYear AND s.PeriodNo = periodNo
ORDER BY s.EntityID, s.TransactionDate, d.TransactionDiscountID;
