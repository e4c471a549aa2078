CREATE PROCEDURE qryMMSAccountClasses_List()
SELECT c.AccountClassID, c.AccountClass FROM AccountClass c ORDER BY c.AccountClassID;
