CREATE TABLE IF NOT EXISTS TrainingQualification (
  TrainingQualificationID BIGINT AUTO_INCREMENT PRIMARY KEY,
  Name VARCHAR(255),
  Code VARCHAR(255),
  Description VARCHAR(255),
  IsExternal BOOLEAN,
  LearningDuration INT,
  ValidDuration INT,
  EquivalentQualificationID BIGINT
);
