DELIMITER //
CREATE PROCEDURE qryMMSStoredValueActivity_Reconcile()
BEGIN
  -- the activities not yet reconciled go onto their cards' balances (a card not known yet is added), once
  INSERT INTO StoredValueCard (CardNumber, Balance)
  SELECT a.CardNumber, SUM(a.Amount) FROM StoredValueActivity a WHERE NOT a.Reconciled GROUP BY a.CardNumber
  ON DUPLICATE KEY UPDATE Balance = StoredValueCard.Balance + VALUES(Balance);
  UPDATE StoredValueActivity a SET a.Reconciled = TRUE WHERE NOT a.Reconciled;
END //
DELIMITER ;
