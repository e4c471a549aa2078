CREATE PROCEDURE qryMMSPettyCash_SelectByBusinessDayForGrid(IN entityID BIGINT, IN startTradingDate DATETIME, IN endTradingDate DATETIME)
SELECT p.* FROM TransactionPettyCash p WHERE p.EntityId = entityID AND p.BusinessDay >= DATE(startTradingDate) AND p.BusinessDay <= DATE(endTradingDate) ORDER BY p.Transactiondate, p.TransactionpettyCashId;
