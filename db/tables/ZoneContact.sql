CREATE TABLE ZoneContact (
  ZoneID BIGINT NOT NULL,
  ContactID BIGINT NOT NULL,
  ContactTypeID BIGINT NOT NULL,
  PRIMARY KEY (ZoneID, ContactID, ContactTypeID)
);
