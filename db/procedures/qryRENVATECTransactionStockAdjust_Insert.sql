DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionStockAdjust_Insert(IN entityID BIGINT, IN itemID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN periodNo INT, IN clerkID BIGINT, IN clerkName VARCHAR(100), IN adjustType VARCHAR(50), IN applyDate DATETIME, IN stockAdjust_amt DECIMAL(19,4), IN stockAdjust_qty DOUBLE, IN stockOnHand1 DOUBLE, IN stockOnHand2 DOUBLE, IN stockOnHand3 DOUBLE, IN stockOnHand4 DOUBLE, IN stockUnit1 VARCHAR(20), IN stockUnit2 VARCHAR(20), IN stockUnit3 VARCHAR(20), IN stockUnit4 VARCHAR(20), IN reason VARCHAR(255), IN salesItemID BIGINT, IN businessDay DATETIME, IN transactionWasteID BIGINT, IN comment VARCHAR(255), OUT iRet BIGINT)
BEGIN
  INSERT INTO TransactionStockAdjust (EntityID, ItemID, FiscalYear, StartDate, EndDate, PeriodNo, ClerkID, ClerkName, AdjustType, ApplyDate, StockAdjust_amt, StockAdjust_qty, StockOnHand1, StockOnHand2, StockOnHand3, StockOnHand4, StockUnit1, StockUnit2, StockUnit3, StockUnit4, Reason, SalesItemID, BusinessDay, TransactionWasteID, Comment)
  VALUES (entityID, itemID, fiscalYear, startDate, endDate, periodNo, clerkID, clerkName, adjustType, applyDate, stockAdjust_amt, stockAdjust_qty, stockOnHand1, stockOnHand2, stockOnHand3, stockOnHand4, stockUnit1, stockUnit2, stockUnit3, stockUnit4, reason, salesItemID, businessDay, transactionWasteID, comment);
  SET iRet = LAST_INSERT_ID();
END//
DELIMITER ;
