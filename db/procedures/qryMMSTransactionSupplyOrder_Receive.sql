DELIMITER //
CREATE PROCEDURE qryMMSTransactionSupplyOrder_Receive(IN iTransaction_num INT, IN authorizedBy VARCHAR(100), IN applyDate DATETIME, IN receiveDate DATETIME, IN supplyOrderAutoStatus INT)
BEGIN
  UPDATE TransactionSupplyOrderDetail d SET d.fShipped_qty = d.fOrdered_qty WHERE d.iTransaction_num = iTransaction_num AND d.fShipped_qty = 0;
  UPDATE TransactionSupplyOrder o SET o.sStatus = 'Received', o.ReceivedBy = authorizedBy, o.iApply_dt = applyDate, o.ReceiveDate = receiveDate, o.SupplyOrderAutoStatus = supplyOrderAutoStatus
  WHERE o.iTransaction_num = iTransaction_num;
END//
DELIMITER ;
