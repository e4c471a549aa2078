DELIMITER //
CREATE PROCEDURE qryRENVATECOffline_GetFloatMovements(IN transactionCashCountId BIGINT)
BEGIN
  -- the store-float movements that the count closed, then their summary
  SELECT m.* FROM FloatMovement m WHERE m.ReferenceID = transactionCashCountId AND NOT m.Deleted ORDER BY m.StoreTimestamp, m.FloatMovementID;
  SELECT s.* FROM FloatMovementSummary s
  WHERE s.FloatMovementSummaryID = (SELECT MAX(m.FloatMovementSummaryID) FROM FloatMovement m WHERE m.ReferenceID = transactionCashCountId AND NOT m.Deleted);
END//
DELIMITER ;
