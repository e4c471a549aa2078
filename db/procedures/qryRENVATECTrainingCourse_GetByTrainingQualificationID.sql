DROP PROCEDURE IF EXISTS qryRENVATECTrainingCourse_GetByTrainingQualificationID;
CREATE PROCEDURE qryRENVATECTrainingCourse_GetByTrainingQualificationID(IN trainingQualificationID INT)
SELECT x.* FROM TrainingCourse x WHERE x.TrainingQualificationID = trainingQualificationID ORDER BY x.TrainingCourseID;
