CREATE TABLE FinancialType (
  FinancialTypeID SMALLINT PRIMARY KEY,
  Description VARCHAR(100) NOT NULL
);
