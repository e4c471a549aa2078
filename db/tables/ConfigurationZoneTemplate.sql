CREATE TABLE ConfigurationZoneTemplate (
  ConfigurationZoneTemplateID INT AUTO_INCREMENT PRIMARY KEY,
  ConfigurationTemplateID BIGINT NOT NULL,
  ZoneID BIGINT NOT NULL
);
