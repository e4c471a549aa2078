CREATE PROCEDURE qryMMSFinancialGroups_UpdateFinancialGroup(IN financialGroupID SMALLINT, IN description VARCHAR(100))
UPDATE FinancialGroups g SET g.Description = description WHERE g.FinancialGroupID = financialGroupID;
