CREATE PROCEDURE qryMMSTransactionSalesOrderDetail_InsertEasyOrder(IN tX_Num BIGINT, IN entityID BIGINT, IN orderClassID INT, IN useItemDescription BOOLEAN)
-- Empty lines for the store's easy-order items in use, each from its first vendor at the store
CALL qryMMSTransactionSalesOrderDetail_InsertEasyOrderBySupplier(tX_Num, entityID, orderClassID, 0, useItemDescription);
