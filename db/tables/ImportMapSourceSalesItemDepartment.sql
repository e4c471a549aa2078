CREATE TABLE IF NOT EXISTS ImportMapSourceSalesItemDepartment (
  ImportMapSourceID BIGINT NOT NULL,
  ImportEntityID BIGINT NOT NULL,
  SourceDepartmentID VARCHAR(50) NOT NULL,
  SalesItemDeptID BIGINT NOT NULL,
  PRIMARY KEY (ImportMapSourceID, ImportEntityID, SourceDepartmentID)
);
