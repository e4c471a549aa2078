CREATE TABLE SessionPersistence (
  UserID BIGINT NOT NULL,
  PersistenceKey VARCHAR(200) NOT NULL,
  PersistenceValue TEXT,
  PRIMARY KEY (UserID, PersistenceKey)
);
