CREATE TABLE ConfigurationSetting (
  ConfigurationSettingID BIGINT AUTO_INCREMENT PRIMARY KEY,
  ConfigurationEnum INT NOT NULL UNIQUE,
  ConfigurationSubGroupID INT,
  Name VARCHAR(200),
  Description TEXT,
  Value TEXT
);
