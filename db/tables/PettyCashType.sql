CREATE TABLE IF NOT EXISTS PettyCashType (
  PettyCashTypeID INT PRIMARY KEY,
  Description VARCHAR(100) NOT NULL
);
INSERT IGNORE INTO PettyCashType (PettyCashTypeID, Description) VALUES (1, 'Withdrawal'), (2, 'Deposit');
