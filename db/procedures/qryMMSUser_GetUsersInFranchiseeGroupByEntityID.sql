CREATE PROCEDURE qryMMSUser_GetUsersInFranchiseeGroupByEntityID(IN entityId BIGINT)
SELECT DISTINCT u.UserID, u.EmployeeID, u.PersonId, u.EmployeeNumber, u.EntityID, u.FirstName, u.LastName, u.UserName
FROM Users u JOIN EntityUser eu ON eu.UserID = u.UserID JOIN GroupUser gu ON gu.UserID = u.UserID JOIN `Group` g ON g.GroupID = gu.GroupID
WHERE eu.EntityID = entityId AND g.IsFranchisee ORDER BY u.UserID;
