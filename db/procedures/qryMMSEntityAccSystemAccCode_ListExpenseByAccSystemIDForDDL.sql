CREATE PROCEDURE qryMMSEntityAccSystemAccCode_ListExpenseByAccSystemIDForDDL(IN entityID BIGINT, IN accSystemID BIGINT)
SELECT c.EntityAccSystemAccCodeID, c.AccCode, CONCAT(c.AccNumber, ' - ', c.AccCode) AS AccDescription FROM EntityAccSystemAccCode c
WHERE c.EntityID = entityID AND c.AccSystemID = accSystemID AND c.AccCategory = 'Expense' ORDER BY c.AccNumber, c.AccCode;
