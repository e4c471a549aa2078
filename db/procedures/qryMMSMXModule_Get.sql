CREATE PROCEDURE qryMMSMXModule_Get(IN mxModuleID INT)
SELECT m.MxModuleID, m.MxModuleName FROM MXModule m WHERE m.MxModuleID = mxModuleID;
