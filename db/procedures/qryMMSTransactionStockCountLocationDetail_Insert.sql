CREATE PROCEDURE qryMMSTransactionStockCountLocationDetail_Insert(IN transactionStockCountLocationID BIGINT, IN locationID BIGINT, IN itemID BIGINT, IN stockCount DECIMAL(19,4),
  IN stockOnHand1 DECIMAL(19,4), IN stockOnHand2 DECIMAL(19,4), IN stockOnHand3 DECIMAL(19,4), IN stockOnHand4 DECIMAL(19,4),
  IN stockUnit1 VARCHAR(20), IN stockUnit2 VARCHAR(20), IN stockUnit3 VARCHAR(20), IN stockUnit4 VARCHAR(20), IN apply BOOLEAN, IN readyToApply BOOLEAN,
  IN createDate DATETIME, IN countTime DATETIME, IN vendorEntityItemID BIGINT)
INSERT INTO TransactionStockCountLocationDetail (TransactionStockCountLocationID, LocationID, ItemID, StockCount, StockOnHand1, StockOnHand2, StockOnHand3, StockOnHand4,
  StockUnit1, StockUnit2, StockUnit3, StockUnit4, Apply, ReadyToApply, CreateDate, CountTime, VendorEntityItemID)
VALUES (transactionStockCountLocationID, COALESCE(locationID, 0), itemID, COALESCE(stockCount, 0), COALESCE(stockOnHand1, 0), COALESCE(stockOnHand2, 0), COALESCE(stockOnHand3, 0), COALESCE(stockOnHand4, 0),
  stockUnit1, stockUnit2, stockUnit3, stockUnit4, apply, readyToApply, createDate, countTime, vendorEntityItemID);
