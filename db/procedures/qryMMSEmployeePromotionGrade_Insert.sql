DROP PROCEDURE IF EXISTS qryMMSEmployeePromotionGrade_Insert;
CREATE PROCEDURE qryMMSEmployeePromotionGrade_Insert(IN gradeCode VARCHAR(255), IN name VARCHAR(255), IN level INT, IN timeHeld VARCHAR(255), IN employeePromotionGradeID BIGINT)
-- a new row; under the ID given when there is one
INSERT INTO EmployeePromotionGrade (GradeCode, Name, Level, TimeHeld, EmployeePromotionGradeID) VALUES (gradeCode, name, level, timeHeld, NULLIF(employeePromotionGradeID, 0));
