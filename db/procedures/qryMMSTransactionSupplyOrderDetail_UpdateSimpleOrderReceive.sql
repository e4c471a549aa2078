CREATE PROCEDURE qryMMSTransactionSupplyOrderDetail_UpdateSimpleOrderReceive(IN transactionSupplyOrderDetailID BIGINT, IN overReceive DECIMAL(18,4), IN shortValue DECIMAL(18,4),
  IN damaged DECIMAL(18,4), IN lowQuality BOOLEAN, IN overShelf DECIMAL(18,4), IN comments VARCHAR(500))
-- The line's simple-receive findings: over received, short, damaged, low quality, over shelf and comments
UPDATE TransactionSupplyOrderDetail d SET d.OverReceive = overReceive, d.`Short` = shortValue, d.Damaged = damaged, d.LowQuality = lowQuality, d.OverShelf = overShelf, d.Comments = comments
WHERE d.TransactionSupplyOrderDetailID = transactionSupplyOrderDetailID;
