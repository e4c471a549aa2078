CREATE PROCEDURE qryMMSSTMExportSDEMPD(IN entityID BIGINT, IN userID BIGINT)
SELECT u.UserID, u.EmployeeNumber, u.FirstName, u.LastName, u.DisplayName FROM Users u
WHERE u.EntityID = entityID AND (userID IS NULL OR userID < 0 OR u.UserID = userID) ORDER BY u.EmployeeNumber, u.UserID;
