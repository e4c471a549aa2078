DROP PROCEDURE IF EXISTS qryRENVATECTrainingQualification_Insert;
CREATE PROCEDURE qryRENVATECTrainingQualification_Insert(IN name VARCHAR(255), IN code VARCHAR(255), IN description VARCHAR(255), IN isExternal BOOLEAN, IN learningDuration INT, IN validDuration INT, IN equivalentQualificationID BIGINT, IN trainingQualificationID BIGINT)
-- a new row; under the ID given when there is one
INSERT INTO TrainingQualification (Name, Code, Description, IsExternal, LearningDuration, ValidDuration, EquivalentQualificationID, TrainingQualificationID) VALUES (name, code, description, isExternal, learningDuration, validDuration, equivalentQualificationID, NULLIF(trainingQualificationID, 0));
