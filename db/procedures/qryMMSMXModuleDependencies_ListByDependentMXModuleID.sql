CREATE PROCEDURE qryMMSMXModuleDependencies_ListByDependentMXModuleID(IN dependentMxModuleID INT)
SELECT d.MxModuleID, d.DependentMxModuleID FROM MXModuleDependency d WHERE d.DependentMxModuleID = dependentMxModuleID ORDER BY d.MxModuleID;
