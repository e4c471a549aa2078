CREATE TABLE PeriodClose (
  EntityID BIGINT NOT NULL,
  ModuleId INT NOT NULL,
  CalendarDay DATETIME NOT NULL,
  Status SMALLINT NOT NULL DEFAULT 1,
  LockedBy VARCHAR(100),
  LockedTime DATETIME,
  Comments VARCHAR(1000),
  PRIMARY KEY (EntityID, ModuleId, CalendarDay)
);
