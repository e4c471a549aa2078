CREATE TABLE IF NOT EXISTS EmployeePromotionGrade (
  EmployeePromotionGradeID BIGINT AUTO_INCREMENT PRIMARY KEY,
  GradeCode VARCHAR(255),
  Name VARCHAR(255),
  Level INT,
  TimeHeld VARCHAR(255)
);
