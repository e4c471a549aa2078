CREATE TABLE IF NOT EXISTS EmployeePromotionGradeDetail (
  EmployeePromotionGradeDetailID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EmployeePromotionGradeID BIGINT,
  TrainingQualificationID BIGINT,
  Note VARCHAR(255)
);
