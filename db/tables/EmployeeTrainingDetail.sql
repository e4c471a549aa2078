CREATE TABLE IF NOT EXISTS EmployeeTrainingDetail (
  EmployeeTrainingDetailID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EmployeeTrainingID BIGINT,
  TrainingCourseID BIGINT,
  TargetDate DATETIME,
  PercentageComplete VARCHAR(255),
  Status VARCHAR(255)
);
