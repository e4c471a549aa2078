CREATE TABLE IF NOT EXISTS SalesSummaryColumns (
  SalesSummaryColumnsID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID INT NOT NULL,
  `Usage` VARCHAR(50) NOT NULL,
  ColumnType VARCHAR(50),
  FormulaID VARCHAR(50),
  FieldName VARCHAR(100),
  Position INT,
  KEY (EntityID, `Usage`)
);
