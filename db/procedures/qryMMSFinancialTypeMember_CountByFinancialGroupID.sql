CREATE PROCEDURE qryMMSFinancialTypeMember_CountByFinancialGroupID(IN financialGroupID SMALLINT)
SELECT COUNT(*) FROM FinancialTypeMember m WHERE m.FinancialGroupID = financialGroupID;
