CREATE PROCEDURE qryMMSLabourRole_GetIDByName(IN roleName VARCHAR(50))
SELECT LabourRole.RoleID FROM LabourRole WHERE LabourRole.RoleName = roleName;
