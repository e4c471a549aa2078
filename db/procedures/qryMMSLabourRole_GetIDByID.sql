CREATE PROCEDURE qryMMSLabourRole_GetIDByID(IN roleId INT)
SELECT LabourRole.RoleID FROM LabourRole WHERE LabourRole.RoleID = roleId;
