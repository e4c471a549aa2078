CREATE TABLE ConfigurationGroup (
  ConfigurationGroupID INT AUTO_INCREMENT PRIMARY KEY,
  Name VARCHAR(200),
  SortOrder INT
);
