CREATE PROCEDURE qryMMSTransactionItemClass_Insert(IN itemClassId BIGINT, IN entityId BIGINT, IN transactionDate DATETIME, IN quantity DOUBLE, IN cost DECIMAL(19,4), IN unit VARCHAR(20), IN transactionSalesItemId BIGINT, IN businessDay DATETIME)
INSERT INTO TransactionItemClass (ItemClassID, EntityID, TransactionDate, Quantity, Cost, Unit, TransactionSalesItemID, BusinessDay)
VALUES (itemClassId, entityId, transactionDate, quantity, cost, unit, transactionSalesItemId, businessDay);
