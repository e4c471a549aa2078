DELIMITER //
CREATE PROCEDURE qryMMSTransactionCashDetailAndTotal_InsertOrUpdateFromPOS(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME,
  IN transactionBusinessDate DATETIME, IN customerCount DOUBLE, IN cash_In_Draw DOUBLE, IN gST_Amount DOUBLE, IN entityTypeID BIGINT, IN ownerEntityID BIGINT, IN periodNo INT, IN gST DOUBLE)
BEGIN
  -- the week's total row first, then the day's detail row under it
  DECLARE totalID BIGINT;
  SET totalID = (SELECT MIN(t.TransactionCashTotalID) FROM TransactionCashTotal t WHERE t.EntityID = entityID AND t.FiscalYear = fiscalYear AND t.StartDate = startDate);
  IF totalID IS NULL THEN
    INSERT INTO TransactionCashTotal (EntityID, EntityTypeID, OwnerEntityID, FiscalYear, StartDate, EndDate, PeriodNo, GST)
    VALUES (entityID, entityTypeID, ownerEntityID, fiscalYear, startDate, endDate, periodNo, gST);
    SET totalID = LAST_INSERT_ID();
  END IF;
  IF EXISTS (SELECT 1 FROM TransactionCashDetail d WHERE d.EntityID = entityID AND d.TransactionDate = transactionBusinessDate) THEN
    UPDATE TransactionCashDetail d SET d.TransactionCashTotalID = totalID, d.FiscalYear = fiscalYear, d.CustomerCount = customerCount, d.Cash_In_Draw = cash_In_Draw, d.GST_Amount = gST_Amount
    WHERE d.EntityID = entityID AND d.TransactionDate = transactionBusinessDate;
  ELSE
    INSERT INTO TransactionCashDetail (EntityID, TransactionDate, TransactionCashTotalID, FiscalYear, CustomerCount, Cash_In_Draw, GST_Amount)
    VALUES (entityID, transactionBusinessDate, totalID, fiscalYear, customerCount, cash_In_Draw, gST_Amount);
  END IF;
END//
DELIMITER ;
