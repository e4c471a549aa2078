CREATE TABLE MXModuleDependency (
  MxModuleID INT NOT NULL,
  DependentMxModuleID INT NOT NULL,
  PRIMARY KEY (MxModuleID, DependentMxModuleID)
);
