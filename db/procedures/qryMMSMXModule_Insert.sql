CREATE PROCEDURE qryMMSMXModule_Insert(IN mxModuleID INT, IN mxModuleName VARCHAR(100))
INSERT INTO MXModule (MxModuleID, MxModuleName) VALUES (mxModuleID, mxModuleName);
