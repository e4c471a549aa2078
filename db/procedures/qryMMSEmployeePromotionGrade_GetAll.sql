DROP PROCEDURE IF EXISTS qryMMSEmployeePromotionGrade_GetAll;
CREATE PROCEDURE qryMMSEmployeePromotionGrade_GetAll()
SELECT x.* FROM EmployeePromotionGrade x ORDER BY x.Level, x.Name;
