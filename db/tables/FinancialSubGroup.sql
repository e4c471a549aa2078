CREATE TABLE FinancialSubGroup (
  ParentFinancialGroupID SMALLINT NOT NULL,
  ChildFinancialGroupID SMALLINT NOT NULL,
  PRIMARY KEY (ParentFinancialGroupID, ChildFinancialGroupID)
);
