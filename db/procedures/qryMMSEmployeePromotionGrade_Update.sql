DROP PROCEDURE IF EXISTS qryMMSEmployeePromotionGrade_Update;
CREATE PROCEDURE qryMMSEmployeePromotionGrade_Update(IN employeePromotionGradeID BIGINT, IN gradeCode VARCHAR(255), IN name VARCHAR(255), IN level INT, IN timeHeld VARCHAR(255))
UPDATE EmployeePromotionGrade x SET x.GradeCode = gradeCode, x.Name = name, x.Level = level, x.TimeHeld = timeHeld WHERE x.EmployeePromotionGradeID = employeePromotionGradeID;
