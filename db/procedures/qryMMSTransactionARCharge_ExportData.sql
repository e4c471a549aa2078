CREATE PROCEDURE qryMMSTransactionARCharge_ExportData(IN stroreIDs TEXT)
-- stroreIDs: the stores' ids separated by commas
SELECT c.* FROM TransactionARCharge c WHERE FIND_IN_SET(c.EntityID, REPLACE(stroreIDs, ' ', '')) > 0 ORDER BY c.EntityID, c.TransactionDate, c.iTransaction_num;
