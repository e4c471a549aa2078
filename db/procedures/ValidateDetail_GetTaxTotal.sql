DROP PROCEDURE IF EXISTS ValidateDetail_GetTaxTotal;
CREATE PROCEDURE ValidateDetail_GetTaxTotal(IN EntityID BIGINT, IN DayOpen DATETIME, IN DayClose DATETIME)
SELECT IFNULL(SUM(s.Tax), 0) AS Amount, COUNT(s.TransactionSummaryID) AS Quantity
FROM TransactionSummary s WHERE s.EntityID = EntityID AND s.TransactionDate >= DayOpen AND s.TransactionDate < DayClose;
