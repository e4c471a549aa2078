CREATE PROCEDURE qryRENVATECTransactionSalesGeneral_UpdateFromPOS(IN transactionSalesGeneralID BIGINT, IN waste DOUBLE, IN discounts DOUBLE, IN compliments DOUBLE, IN free DOUBLE)
UPDATE TransactionSalesGeneral g SET g.Waste = waste, g.Discounts = discounts, g.Compliments = compliments, g.Free = free
WHERE g.TransactionSalesGeneralID = transactionSalesGeneralID;
