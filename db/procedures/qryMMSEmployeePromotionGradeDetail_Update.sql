DROP PROCEDURE IF EXISTS qryMMSEmployeePromotionGradeDetail_Update;
CREATE PROCEDURE qryMMSEmployeePromotionGradeDetail_Update(IN employeePromotionGradeDetailID BIGINT, IN employeePromotionGradeID BIGINT, IN trainingQualificationID BIGINT, IN note VARCHAR(255))
UPDATE EmployeePromotionGradeDetail x SET x.EmployeePromotionGradeID = employeePromotionGradeID, x.TrainingQualificationID = trainingQualificationID, x.Note = note WHERE x.EmployeePromotionGradeDetailID = employeePromotionGradeDetailID;
