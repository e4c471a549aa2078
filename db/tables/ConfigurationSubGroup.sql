CREATE TABLE ConfigurationSubGroup (
  ConfigurationSubGroupID INT AUTO_INCREMENT PRIMARY KEY,
  ConfigurationGroupID INT,
  Name VARCHAR(200),
  SortOrder INT
);
