CREATE TABLE IF NOT EXISTS EmployeeTraining (
  EmployeeTrainingID BIGINT AUTO_INCREMENT PRIMARY KEY,
  UserID BIGINT,
  TrainingQualificationID BIGINT,
  TargetDate DATETIME,
  PercentageComplete VARCHAR(255),
  Status VARCHAR(255)
);
