CREATE TABLE IF NOT EXISTS CheckedListGroup (
  GroupID BIGINT NOT NULL,
  CheckedListID INT NOT NULL,
  PRIMARY KEY (GroupID, CheckedListID)
);
