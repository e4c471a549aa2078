CREATE PROCEDURE qryMMSTransactionWaste_UpdateCost(IN transactionWasteID BIGINT, IN wasteValue DECIMAL(19,4))
UPDATE TransactionWaste w SET w.WasteCost = wasteValue WHERE w.TransactionWasteID = transactionWasteID;
