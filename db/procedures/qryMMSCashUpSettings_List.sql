CREATE PROCEDURE qryMMSCashUpSettings_List()
SELECT s.* FROM CashUpSettings s ORDER BY s.Description;
