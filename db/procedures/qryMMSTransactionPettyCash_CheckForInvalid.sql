-- the store's petty cash entries of the business days that are invalid: of no known petty cash type, without an amount, or with more tax than amount
CREATE PROCEDURE qryMMSTransactionPettyCash_CheckForInvalid(IN entityID BIGINT, IN businessDayStart DATETIME, IN businessDayEnd DATETIME)
  SELECT COUNT(*) FROM TransactionPettyCash p
  WHERE p.EntityId = entityID AND p.BusinessDay BETWEEN businessDayStart AND businessDayEnd
    AND (NOT EXISTS (SELECT 1 FROM PettyCashType t WHERE t.PettyCashTypeID = p.PettyCashTypeID) OR p.TotalAmount IS NULL OR ABS(IFNULL(p.GST, 0)) > ABS(p.TotalAmount));
