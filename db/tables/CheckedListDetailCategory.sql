CREATE TABLE IF NOT EXISTS CheckedListDetailCategory (
  CheckedListDetailCategoryID INT AUTO_INCREMENT PRIMARY KEY,
  Category VARCHAR(100) NOT NULL
);
