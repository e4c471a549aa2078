DROP PROCEDURE IF EXISTS qryRENVATECTrainingCourse_Insert;
CREATE PROCEDURE qryRENVATECTrainingCourse_Insert(IN courseID BIGINT, IN trainingQualificationID BIGINT, IN trainingCourseID BIGINT)
-- a new row; under the ID given when there is one
INSERT INTO TrainingCourse (CourseID, TrainingQualificationID, TrainingCourseID) VALUES (courseID, trainingQualificationID, NULLIF(trainingCourseID, 0));
