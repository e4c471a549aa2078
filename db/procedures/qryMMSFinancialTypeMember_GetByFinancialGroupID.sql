CREATE PROCEDURE qryMMSFinancialTypeMember_GetByFinancialGroupID(IN financialGroupID SMALLINT, IN financialTypeID SMALLINT)
SELECT m.* FROM FinancialTypeMember m WHERE m.FinancialGroupID = financialGroupID AND m.FinancialTypeID = financialTypeID;
