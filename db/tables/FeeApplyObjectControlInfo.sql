CREATE TABLE IF NOT EXISTS FeeApplyObjectControlInfo (
  FeeApplyObjectID BIGINT NOT NULL,
  ControlInfoID BIGINT NOT NULL,
  FormulaName VARCHAR(100) NOT NULL,
  SubtractValue BOOLEAN NOT NULL DEFAULT FALSE,
  PRIMARY KEY (FeeApplyObjectID, ControlInfoID)
);
