DELIMITER //
CREATE PROCEDURE qryMMSStoredValueActivity_Reconcile(IN StoredValueActivityID BIGINT, IN CardNumber VARCHAR(50), IN Amount DECIMAL(19,4), IN Reconciled BOOLEAN)
BEGIN
  -- the polled activity is recorded (once: an id already recorded is not added again), then the card's activities not yet reconciled go onto its balance (a card not known yet is added), once
  INSERT IGNORE INTO StoredValueActivity (StoredValueActivityID, CardNumber, Amount, Reconciled) VALUES (NULLIF(StoredValueActivityID, 0), CardNumber, IFNULL(Amount, 0), IFNULL(Reconciled, FALSE));
  INSERT INTO StoredValueCard (CardNumber, Balance)
  SELECT a.CardNumber, SUM(a.Amount) FROM StoredValueActivity a WHERE NOT a.Reconciled AND a.CardNumber = CardNumber GROUP BY a.CardNumber
  ON DUPLICATE KEY UPDATE Balance = StoredValueCard.Balance + VALUES(Balance);
  UPDATE StoredValueActivity a SET a.Reconciled = TRUE WHERE NOT a.Reconciled AND a.CardNumber = CardNumber;
END //
DELIMITER ;
