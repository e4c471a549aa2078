CREATE TABLE IF NOT EXISTS TrainingCourse (
  TrainingCourseID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TrainingQualificationID BIGINT,
  CourseID BIGINT
);
