CREATE PROCEDURE qryMMSMXModule_Update(IN mxModuleID INT, IN mxModuleName VARCHAR(100))
UPDATE MXModule m SET m.MxModuleName = mxModuleName WHERE m.MxModuleID = mxModuleID;
