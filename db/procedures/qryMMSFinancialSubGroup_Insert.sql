CREATE PROCEDURE qryMMSFinancialSubGroup_Insert(IN parentFinancialGroupID SMALLINT, IN childFinancialGroupID SMALLINT)
INSERT INTO FinancialSubGroup (ParentFinancialGroupID, ChildFinancialGroupID) VALUES (parentFinancialGroupID, childFinancialGroupID);
