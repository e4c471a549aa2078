DROP PROCEDURE IF EXISTS qryRENVATEC_XSLT_SalesItemByTender_PetrolLink_Reliance;
CREATE PROCEDURE qryRENVATEC_XSLT_SalesItemByTender_PetrolLink_Reliance(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
  SELECT s.EntityID, p.PaymentTypeID, t.Code, t.Description, SUM(p.Amount) AS Amount, SUM(p.Quantity) AS Quantity
  FROM TransactionSummary s
  JOIN TransactionPayment p ON p.TransactionSummaryID = s.TransactionSummaryID
  LEFT JOIN PaymentType t ON t.PaymentTypeID = p.PaymentTypeID
  WHERE s.EntityID = entityID AND s.TransactionDate >= startDate AND s.TransactionDate <= endDate
  GROUP BY s.EntityID, p.PaymentTypeID, t.Code, t.Description
  ORDER BY p.PaymentTypeID;
