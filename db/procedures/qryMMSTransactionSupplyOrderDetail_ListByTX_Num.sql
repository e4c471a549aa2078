CREATE PROCEDURE qryMMSTransactionSupplyOrderDetail_ListByTX_Num(IN tX_Num BIGINT, IN sortByDescriptionAlpha BOOLEAN)
-- The order's lines, by description when asked, else in the order they were added.
SELECT d.* FROM TransactionSupplyOrderDetail d WHERE d.iTransaction_num = tX_Num
ORDER BY IF(sortByDescriptionAlpha, d.sDescription, NULL), d.TransactionSupplyOrderDetailID;
