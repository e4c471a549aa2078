CREATE PROCEDURE qryMMSUser_GetByPersonID(IN personID BIGINT)
SELECT u.*, CONCAT_WS(' ', u.FirstName, u.LastName) AS FullName FROM Users u WHERE u.PersonId = personID;
