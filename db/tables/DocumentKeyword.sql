CREATE TABLE DocumentKeyword (
  DocumentID BIGINT NOT NULL,
  KeyWord VARCHAR(100) NOT NULL,
  PRIMARY KEY (DocumentID, KeyWord)
);
