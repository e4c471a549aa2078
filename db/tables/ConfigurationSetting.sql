CREATE TABLE ConfigurationSetting (
  ConfigurationSettingID BIGINT AUTO_INCREMENT PRIMARY KEY,
  ConfigurationEnum INT NOT NULL UNIQUE,
  Name VARCHAR(200),
  Value TEXT
);
