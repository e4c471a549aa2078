CREATE PROCEDURE qryMMSUser_ListAllByEntityID(IN entityID BIGINT)
SELECT u.*, CONCAT_WS(' ', u.FirstName, u.LastName) AS FullName FROM Users u WHERE u.EntityID = entityID ORDER BY u.LastName, u.FirstName;
