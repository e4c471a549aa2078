CREATE TABLE IF NOT EXISTS WorkFlowTemplateEntity (
  TemplateID BIGINT NOT NULL,
  EntityID BIGINT NOT NULL,
  PRIMARY KEY (TemplateID, EntityID)
);
