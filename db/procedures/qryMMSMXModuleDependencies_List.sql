CREATE PROCEDURE qryMMSMXModuleDependencies_List()
SELECT d.MxModuleID, d.DependentMxModuleID FROM MXModuleDependency d ORDER BY d.MxModuleID, d.DependentMxModuleID;
