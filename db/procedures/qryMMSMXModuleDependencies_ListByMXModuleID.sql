CREATE PROCEDURE qryMMSMXModuleDependencies_ListByMXModuleID(IN mxModuleID INT)
SELECT d.MxModuleID, d.DependentMxModuleID FROM MXModuleDependency d WHERE d.MxModuleID = mxModuleID ORDER BY d.DependentMxModuleID;
