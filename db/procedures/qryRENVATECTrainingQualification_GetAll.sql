DROP PROCEDURE IF EXISTS qryRENVATECTrainingQualification_GetAll;
CREATE PROCEDURE qryRENVATECTrainingQualification_GetAll()
SELECT x.* FROM TrainingQualification x ORDER BY x.Name;
