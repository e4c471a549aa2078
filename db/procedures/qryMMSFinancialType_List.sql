CREATE PROCEDURE qryMMSFinancialType_List()
SELECT t.FinancialTypeID, t.Description FROM FinancialType t ORDER BY t.FinancialTypeID;
