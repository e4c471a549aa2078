CREATE TABLE ConfigurationEntityTemplate (
  ConfigurationEntityTemplateID BIGINT AUTO_INCREMENT PRIMARY KEY,
  ConfigurationTemplateID BIGINT NOT NULL,
  EntityID BIGINT NOT NULL
);
