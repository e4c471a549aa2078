DROP PROCEDURE IF EXISTS qryMMSXSLTManager_SelectAllActive;
CREATE PROCEDURE qryMMSXSLTManager_SelectAllActive()
SELECT m.* FROM XSLTManager m WHERE m.Active ORDER BY m.Name;
