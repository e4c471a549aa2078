CREATE PROCEDURE qryMMSMXModules_List()
SELECT m.MxModuleID, m.MxModuleName FROM MXModule m ORDER BY m.MxModuleID;
