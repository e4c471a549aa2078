CREATE PROCEDURE qryMMSTransactionPettyCash_InsertReportGroup(IN entityID BIGINT, IN entityTypeID BIGINT, IN ownerEntityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME,
  IN periodNo INT, IN transactionCashDepositID BIGINT, IN supplier VARCHAR(100), IN comments VARCHAR(500), IN clerkIDName VARCHAR(100), IN clerkId INT, IN reportGroup VARCHAR(50),
  IN openDate DATETIME, IN closeDate DATETIME, IN pettyCashTypeID INT, IN shiftNumber BIGINT, IN businessDay DATETIME)
-- the cashier's POS control info of the report group (paid outs, paid ins) over the window becomes one petty-cash line of the deposit
INSERT INTO TransactionPettyCash (EntityId, EntityTypeId, OwnerEntityId, FiscalYear, StartDate, EndDate, PeriodNo, TransactioncashDepositId, Supplier, Comments, ClerkIDName, ClerkID, ReportGroup,
  Transactiondate, PettyCashTypeID, ShiftNumber, BusinessDay, TotalAmount)
SELECT entityID, entityTypeID, ownerEntityID, fiscalYear, startDate, endDate, periodNo, transactionCashDepositID, supplier, comments, clerkIDName, clerkId, reportGroup,
  closeDate, pettyCashTypeID, shiftNumber, businessDay, SUM(t.ControlInfoAmount)
FROM TransactionControlInfo t JOIN ControlInfo c ON c.ControlInfoID = t.ControlInfoID
WHERE t.EntityID = entityID AND c.ReportGroup = reportGroup AND t.TransactionDate >= openDate AND t.TransactionDate <= closeDate AND (t.ClerkName = clerkIDName OR t.ClerkID = clerkId)
HAVING COUNT(*) > 0;
