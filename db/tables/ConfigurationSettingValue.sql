CREATE TABLE ConfigurationSettingValue (
  ConfigurationSettingValueID BIGINT AUTO_INCREMENT PRIMARY KEY,
  ConfigurationSettingID BIGINT NOT NULL,
  ConfigurationTemplateID BIGINT NOT NULL,
  Value TEXT
);
