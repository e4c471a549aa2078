DROP PROCEDURE IF EXISTS qryMMSEmployeePromotionGradeDetail_Insert;
CREATE PROCEDURE qryMMSEmployeePromotionGradeDetail_Insert(IN employeePromotionGradeID BIGINT, IN trainingQualificationID BIGINT, IN note VARCHAR(255), IN employeePromotionGradeDetailID BIGINT)
-- a new row; under the ID given when there is one
INSERT INTO EmployeePromotionGradeDetail (EmployeePromotionGradeID, TrainingQualificationID, Note, EmployeePromotionGradeDetailID) VALUES (employeePromotionGradeID, trainingQualificationID, note, NULLIF(employeePromotionGradeDetailID, 0));
