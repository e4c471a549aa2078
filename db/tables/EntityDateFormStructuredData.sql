CREATE TABLE EntityDateFormStructuredData (
  EntityID BIGINT NOT NULL,
  DateKey DATETIME NOT NULL,
  ExtraKey VARCHAR(100) NOT NULL,
  Contents LONGTEXT,
  Saved DATETIME,
  PRIMARY KEY (EntityID, DateKey, ExtraKey)
);
