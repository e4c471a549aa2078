CREATE TABLE IF NOT EXISTS CheckedListDetailSubCategory (
  CheckedListDetailSubCategoryID INT AUTO_INCREMENT PRIMARY KEY,
  CheckedListDetailCategoryID INT,
  SubCategory VARCHAR(100) NOT NULL
);
