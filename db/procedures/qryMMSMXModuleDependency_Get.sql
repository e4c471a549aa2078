CREATE PROCEDURE qryMMSMXModuleDependency_Get(IN mxModuleID INT, IN dependentMxModuleID INT)
SELECT d.MxModuleID, d.DependentMxModuleID FROM MXModuleDependency d WHERE d.MxModuleID = mxModuleID AND d.DependentMxModuleID = dependentMxModuleID;
