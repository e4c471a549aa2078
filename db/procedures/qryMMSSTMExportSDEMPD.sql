CREATE PROCEDURE qryMMSSTMExportSDEMPD(IN entityID BIGINT, IN userID BIGINT)
SELECT u.UserID, u.EmployeeNumber, u.FirstName, u.LastName, u.DisplayName FROM Users u
WHERE u.EntityID = entityID AND (userID < 0 OR u.UserID = userID) ORDER BY u.EmployeeNumber, u.UserID;
