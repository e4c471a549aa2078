CREATE PROCEDURE qryMMSMXModuleDependency_Delete(IN mxModuleID INT, IN dependentMxModuleID INT)
DELETE d FROM MXModuleDependency d WHERE d.MxModuleID = mxModuleID AND d.DependentMxModuleID = dependentMxModuleID;
