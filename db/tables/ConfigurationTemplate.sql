CREATE TABLE ConfigurationTemplate (
  ConfigurationTemplateID INT AUTO_INCREMENT PRIMARY KEY,
  Name VARCHAR(200)
);
