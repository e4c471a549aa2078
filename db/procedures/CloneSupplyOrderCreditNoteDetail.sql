DELIMITER //
CREATE PROCEDURE CloneSupplyOrderCreditNoteDetail(IN creditNoteId BIGINT, IN transactionSupplyOrderDetailId BIGINT, IN transactionSupplyOrderCreditNoteDetailId BIGINT)
BEGIN
  -- The credit line copied onto the credit note for the (new) order line; the copy's id, 0 when the line is unknown.
  INSERT INTO TransactionSupplyOrderCreditNoteDetail (TransactionSupplyOrderCreditNoteID, TransactionSupplyOrderDetailID, iTransaction_num, creditQty, invoiceQty)
  SELECT creditNoteId, d.TransactionSupplyOrderDetailID, d.iTransaction_num, c.creditQty, c.invoiceQty
  FROM TransactionSupplyOrderCreditNoteDetail c JOIN TransactionSupplyOrderDetail d ON d.TransactionSupplyOrderDetailID = transactionSupplyOrderDetailId
  WHERE c.TransactionSupplyOrderCreditNoteDetailID = transactionSupplyOrderCreditNoteDetailId;
  SELECT IF(ROW_COUNT() > 0, LAST_INSERT_ID(), 0) AS TransactionSupplyOrderCreditNoteDetailID;
END//
DELIMITER ;
