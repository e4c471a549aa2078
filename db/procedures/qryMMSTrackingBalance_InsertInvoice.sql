DROP PROCEDURE IF EXISTS qryMMSTrackingBalance_InsertInvoice;
DELIMITER //
CREATE PROCEDURE qryMMSTrackingBalance_InsertInvoice(IN entityID BIGINT, IN invoicebalance DOUBLE, IN currentbalance DOUBLE, IN note TEXT)
BEGIN
  -- the entity's invoice and the balance it leaves
  INSERT INTO TrackingBalance (EntityID, InvoiceBalance, CurrentBalance, Note) VALUES (entityID, invoicebalance, currentbalance, note);
  SELECT LAST_INSERT_ID() AS keycolumn;
END//
DELIMITER ;
