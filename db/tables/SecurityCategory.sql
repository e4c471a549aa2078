CREATE TABLE SecurityCategory (
  SecurityCategoryID INT PRIMARY KEY,
  SecurityCategory VARCHAR(100) NOT NULL,
  SortOrder INT NOT NULL DEFAULT 0
);
