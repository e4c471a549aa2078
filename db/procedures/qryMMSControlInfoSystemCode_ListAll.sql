CREATE PROCEDURE qryMMSControlInfoSystemCode_ListAll()
SELECT DISTINCT c.ControlInfoSystemCode FROM ControlInfo c WHERE c.ControlInfoSystemCode IS NOT NULL ORDER BY c.ControlInfoSystemCode;
