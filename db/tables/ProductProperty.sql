CREATE TABLE ProductProperty (
  ProductPropertyID INT AUTO_INCREMENT PRIMARY KEY,
  ProductPropertyTemplateID INT NOT NULL,
  Name VARCHAR(100) NOT NULL,
  SortOrder INT
);
