CREATE TABLE ProductPropertyTemplate (
  ProductPropertyTemplateID INT AUTO_INCREMENT PRIMARY KEY,
  Name VARCHAR(100) NOT NULL
);
