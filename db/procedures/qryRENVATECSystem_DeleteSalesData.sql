DROP PROCEDURE IF EXISTS qryRENVATECSystem_DeleteSalesData;
DELIMITER //
CREATE PROCEDURE qryRENVATECSystem_DeleteSalesData(IN entityId BIGINT, IN startDateInclusive DATETIME, IN endDateExclusive DATETIME, IN deleteSales BOOLEAN, IN deletePettyCash BOOLEAN, IN deleteWaste BOOLEAN)
BEGIN
  -- the store's petty cash, waste and sales of the days, each when asked for
  IF deletePettyCash THEN
    DELETE p FROM TransactionPettyCash p WHERE p.EntityId = entityId AND p.Transactiondate >= startDateInclusive AND p.Transactiondate < endDateExclusive;
  END IF;
  IF deleteWaste THEN
    DELETE a FROM TransactionStockAdjust a WHERE a.EntityID = entityId AND a.TransactionWasteID IS NOT NULL AND a.BusinessDay >= startDateInclusive AND a.BusinessDay < endDateExclusive;
  END IF;
  IF deleteSales THEN
    DELETE s FROM TransactionSalesItem s WHERE s.EntityID = entityId AND s.BusinessDay >= startDateInclusive AND s.BusinessDay < endDateExclusive;
  END IF;
END//
DELIMITER ;
