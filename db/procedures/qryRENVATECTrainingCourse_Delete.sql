DROP PROCEDURE IF EXISTS qryRENVATECTrainingCourse_Delete;
CREATE PROCEDURE qryRENVATECTrainingCourse_Delete(IN trainingCourseID BIGINT)
DELETE FROM TrainingCourse WHERE TrainingCourse.TrainingCourseID = trainingCourseID;
