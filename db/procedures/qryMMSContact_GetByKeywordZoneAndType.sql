CREATE PROCEDURE qryMMSContact_GetByKeywordZoneAndType(IN keyword VARCHAR(200), IN zoneID INT, IN contactTypeID INT, IN isFirstLetterFilter INT)
-- the keyword is the first letter of the name when isFirstLetterFilter is set, else any part of it
SELECT c.ContactID, c.ContactName, c.Title, c.FirstName, c.MiddleName, c.LastName, c.Address1, c.Address2, c.City, c.State, c.PostCode, c.Country, c.Telephone, c.Fax, c.MailAddress1, c.MailAddress2, c.MailCity, c.MailState, c.MailPostCode, c.MailCountry, c.JobTitle, c.`Rank`, c.Status, c.User_Email, c.Mobile, c.DateOfBirth, c.IDNumber, c.ModuleCode, c.RoleCode, c.CultureID, c.UserName, c.UserPassword, c.IdForModule, zc.ZoneID AS ZoneId, zc.ContactTypeID FROM ZoneContact zc JOIN Contact c ON c.ContactID = zc.ContactID
WHERE zc.ZoneID = zoneID AND zc.ContactTypeID = contactTypeID
  AND (IFNULL(keyword, '') = '' OR c.ContactName LIKE IF(isFirstLetterFilter <> 0, CONCAT(keyword, '%'), CONCAT('%', keyword, '%')))
ORDER BY c.ContactName;
