CREATE TABLE ItemFormStructuredData (
  ItemID BIGINT NOT NULL,
  ExtraKey VARCHAR(100) NOT NULL,
  Contents LONGTEXT,
  PRIMARY KEY (ItemID, ExtraKey)
);
