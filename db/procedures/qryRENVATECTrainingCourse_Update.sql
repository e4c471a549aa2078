DROP PROCEDURE IF EXISTS qryRENVATECTrainingCourse_Update;
CREATE PROCEDURE qryRENVATECTrainingCourse_Update(IN trainingCourseID BIGINT, IN courseID BIGINT, IN trainingQualificationID BIGINT)
UPDATE TrainingCourse x SET x.CourseID = courseID, x.TrainingQualificationID = trainingQualificationID WHERE x.TrainingCourseID = trainingCourseID;
