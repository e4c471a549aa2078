CREATE PROCEDURE qryMMSFinancialTypeMember_GetExistingByFinancialGroupID(IN financialGroupID SMALLINT, IN financialTypeID SMALLINT)
-- the existing group's member under another financial type, the one that it is assigned from
SELECT m.* FROM FinancialTypeMember m WHERE m.FinancialGroupID = financialGroupID AND m.FinancialTypeID <> financialTypeID ORDER BY m.FinancialTypeMemberID;
