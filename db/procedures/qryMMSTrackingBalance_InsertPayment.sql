DROP PROCEDURE IF EXISTS qryMMSTrackingBalance_InsertPayment;
DELIMITER //
CREATE PROCEDURE qryMMSTrackingBalance_InsertPayment(IN entityID BIGINT, IN paymentbalance DOUBLE, IN currentbalance DOUBLE, IN note TEXT)
BEGIN
  -- the entity's payment and the balance it leaves
  INSERT INTO TrackingBalance (EntityID, PaymentBalance, CurrentBalance, Note) VALUES (entityID, paymentbalance, currentbalance, note);
  SELECT LAST_INSERT_ID() AS keycolumn;
END//
DELIMITER ;
