DROP PROCEDURE IF EXISTS qryMMSEmployeeImport_UpdateEmployeeNumberWithUserID;
CREATE PROCEDURE qryMMSEmployeeImport_UpdateEmployeeNumberWithUserID(IN userID BIGINT)
-- an imported user without an employee number takes its user ID as the number
UPDATE Users u SET u.EmployeeNumber = CAST(u.UserID AS CHAR) WHERE u.UserID = userID AND IFNULL(u.EmployeeNumber, '') IN ('', '0');
