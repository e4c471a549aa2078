CREATE PROCEDURE qryMMSSTMExportBADGE(IN entityID BIGINT, IN userID BIGINT)
SELECT u.UserID, u.EmployeeNumber, u.PersonId, u.DisplayName FROM Users u
WHERE u.EntityID = entityID AND (userID IS NULL OR userID < 0 OR u.UserID = userID) ORDER BY u.EmployeeNumber, u.UserID;
