CREATE PROCEDURE qryRENVATECTransactionControlInfo_GetFloat(IN entityId BIGINT, IN openDate DATETIME, IN closeDate DATETIME, IN clerkName VARCHAR(50))
-- the cashier's float as the POS reported it (control info of the report group 'Float') over the window
SELECT IFNULL(SUM(t.ControlInfoAmount), 0) FROM TransactionControlInfo t JOIN ControlInfo c ON c.ControlInfoID = t.ControlInfoID
WHERE t.EntityID = entityId AND t.TransactionDate >= openDate AND t.TransactionDate <= closeDate AND t.ClerkName = clerkName AND c.ReportGroup = 'Float';
