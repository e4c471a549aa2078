CREATE PROCEDURE qryMMSMXModuleDependency_Insert(IN mxModuleID INT, IN dependentMxModuleID INT)
INSERT IGNORE INTO MXModuleDependency (MxModuleID, DependentMxModuleID) VALUES (mxModuleID, dependentMxModuleID);
